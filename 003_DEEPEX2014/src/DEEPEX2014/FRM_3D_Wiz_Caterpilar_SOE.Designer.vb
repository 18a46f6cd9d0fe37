Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_3D_Wiz_Caterpilar_SOE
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.TXT_Z = New Elegant.Ui.TextBox()
        Me.TXT_Y = New Elegant.Ui.TextBox()
        Me.TXT_X = New Elegant.Ui.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.GRB_General = New System.Windows.Forms.GroupBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.CBX_WALLTYPE = New System.Windows.Forms.ComboBox()
        Me.GRB_RIGHTRING = New System.Windows.Forms.GroupBox()
        Me.PAN_R2 = New System.Windows.Forms.Panel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TXT_Rr = New System.Windows.Forms.TextBox()
        Me.LAB_L23 = New System.Windows.Forms.Label()
        Me.CHK_RightRingDifferent = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GRB_ConcreteStrut = New System.Windows.Forms.GroupBox()
        Me.BTN_AddSlabs = New Elegant.Ui.Button()
        Me.BTN_EditSlabs = New Elegant.Ui.Button()
        Me.CBX_Slabs = New System.Windows.Forms.ComboBox()
        Me.GRB_STEEL_STRUT = New System.Windows.Forms.GroupBox()
        Me.BTN_AddStrut = New Elegant.Ui.Button()
        Me.BTN_EditStrut = New Elegant.Ui.Button()
        Me.CBX_STEEL_STRUT = New System.Windows.Forms.ComboBox()
        Me.CBX_StrutType = New System.Windows.Forms.ComboBox()
        Me.TXT_Lwall = New Elegant.Ui.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TXT_Hexc = New Elegant.Ui.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.CHK_EquallyAdjust = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBox1 = New Elegant.Ui.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PAN_KING_T = New System.Windows.Forms.Panel()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_tK = New System.Windows.Forms.TextBox()
        Me.TXT_wK = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.CBX_WALLTYPE_KING = New System.Windows.Forms.ComboBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_dK = New System.Windows.Forms.TextBox()
        Me.Panel_Rad = New System.Windows.Forms.Panel()
        Me.LAB_L17 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_ringPanelWidth = New System.Windows.Forms.TextBox()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_Tr = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_Sk = New System.Windows.Forms.TextBox()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_R = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Openings = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GRB_2A = New System.Windows.Forms.GroupBox()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_dL1 = New System.Windows.Forms.TextBox()
        Me.TXT_wL1 = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.GRB_2b = New System.Windows.Forms.GroupBox()
        Me.PAN_LEFT_OPEN = New System.Windows.Forms.Panel()
        Me.LAB_L9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_LLopen = New System.Windows.Forms.TextBox()
        Me.PAN_LEFT_OFFSET = New System.Windows.Forms.Panel()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_oLK = New System.Windows.Forms.TextBox()
        Me.CHK_Left_SpecifyOpening = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_LeftOpeningShape = New System.Windows.Forms.ComboBox()
        Me.GRB_2C = New System.Windows.Forms.GroupBox()
        Me.TXT_Lel = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GRB_3A = New System.Windows.Forms.GroupBox()
        Me.LAB_L13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_dR = New System.Windows.Forms.TextBox()
        Me.TXT_wR1 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LAB_L12 = New System.Windows.Forms.Label()
        Me.GRB_3B = New System.Windows.Forms.GroupBox()
        Me.PAN_RIGHT_OPEN = New System.Windows.Forms.Panel()
        Me.LAB_L14 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_LRopen = New System.Windows.Forms.TextBox()
        Me.PAN_RIGHT_OFFSET = New System.Windows.Forms.Panel()
        Me.LAB_L15 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TXT_oRK = New System.Windows.Forms.TextBox()
        Me.CHK_Right_SpecifyOpening = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.CBX_RightOpeningShape = New System.Windows.Forms.ComboBox()
        Me.GRB_3C = New System.Windows.Forms.GroupBox()
        Me.TXT_LeR = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LAB_L16 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TXT_h2B = New Elegant.Ui.TextBox()
        Me.LAB_L19 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.COL_D = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Hexc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ELEV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.PAN_WAT = New System.Windows.Forms.Panel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.TXT_WATER_USER = New Elegant.Ui.TextBox()
        Me.LAB_L21 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CBX_DS = New System.Windows.Forms.ComboBox()
        Me.CHK_WATER_DS = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.GRB_General.SuspendLayout()
        Me.GRB_RIGHTRING.SuspendLayout()
        Me.PAN_R2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GRB_ConcreteStrut.SuspendLayout()
        Me.GRB_STEEL_STRUT.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_KING_T.SuspendLayout()
        Me.Panel_Rad.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRB_2A.SuspendLayout()
        Me.GRB_2b.SuspendLayout()
        Me.PAN_LEFT_OPEN.SuspendLayout()
        Me.PAN_LEFT_OFFSET.SuspendLayout()
        Me.GRB_2C.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GRB_3A.SuspendLayout()
        Me.GRB_3B.SuspendLayout()
        Me.PAN_RIGHT_OPEN.SuspendLayout()
        Me.PAN_RIGHT_OFFSET.SuspendLayout()
        Me.GRB_3C.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.PAN_WAT.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 538)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1042, 28)
        Me.Panel1.TabIndex = 4
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "feb18e15-dcaa-40e1-b92c-0c18351d9ee2"
        Me.BTNOk.Location = New System.Drawing.Point(906, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 28)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(956, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(36, 28)
        Me.Panel2.TabIndex = 23
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "4d8f388b-7648-490f-ba93-b5f5349756f3"
        Me.BTNCancel.Location = New System.Drawing.Point(992, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 28)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'TXT_Z
        '
        Me.TXT_Z.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Z.Id = "81097ce7-4217-416c-b4a4-812a9f2b9259"
        Me.TXT_Z.Location = New System.Drawing.Point(406, 40)
        Me.TXT_Z.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(59, 21)
        Me.TXT_Z.TabIndex = 31
        Me.TXT_Z.Text = "0"
        Me.TXT_Z.TextEditorWidth = 53
        '
        'TXT_Y
        '
        Me.TXT_Y.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Y.Id = "7936c889-38c2-41a7-a4ca-f962b73c4c09"
        Me.TXT_Y.Location = New System.Drawing.Point(277, 40)
        Me.TXT_Y.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Y.Name = "TXT_Y"
        Me.TXT_Y.Size = New System.Drawing.Size(59, 21)
        Me.TXT_Y.TabIndex = 30
        Me.TXT_Y.Text = "0"
        Me.TXT_Y.TextEditorWidth = 53
        '
        'TXT_X
        '
        Me.TXT_X.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_X.Id = "803c80ad-0ff7-4220-8b02-13cf42ef523e"
        Me.TXT_X.Location = New System.Drawing.Point(158, 40)
        Me.TXT_X.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(59, 21)
        Me.TXT_X.TabIndex = 29
        Me.TXT_X.Text = "0"
        Me.TXT_X.TextEditorWidth = 53
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(374, 44)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(29, 13)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "EL"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(245, 44)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(28, 13)
        Me.Label18.TabIndex = 27
        Me.Label18.Text = "Y"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(122, 44)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 13)
        Me.Label20.TabIndex = 26
        Me.Label20.Text = "X"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(15, 44)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(98, 13)
        Me.Label24.TabIndex = 25
        Me.Label24.Text = "Reference Point"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_General
        '
        Me.GRB_General.Controls.Add(Me.Label32)
        Me.GRB_General.Controls.Add(Me.CBX_WALLTYPE)
        Me.GRB_General.Controls.Add(Me.GRB_RIGHTRING)
        Me.GRB_General.Controls.Add(Me.GroupBox4)
        Me.GRB_General.Controls.Add(Me.TXT_Lwall)
        Me.GRB_General.Controls.Add(Me.Label28)
        Me.GRB_General.Controls.Add(Me.TXT_Hexc)
        Me.GRB_General.Controls.Add(Me.Label27)
        Me.GRB_General.Controls.Add(Me.CHK_EquallyAdjust)
        Me.GRB_General.Controls.Add(Me.Label26)
        Me.GRB_General.Controls.Add(Me.TextBox1)
        Me.GRB_General.Controls.Add(Me.Label25)
        Me.GRB_General.Controls.Add(Me.TXT_Z)
        Me.GRB_General.Controls.Add(Me.TXT_Y)
        Me.GRB_General.Controls.Add(Me.GroupBox1)
        Me.GRB_General.Controls.Add(Me.TXT_X)
        Me.GRB_General.Controls.Add(Me.Panel_Rad)
        Me.GRB_General.Controls.Add(Me.Label14)
        Me.GRB_General.Controls.Add(Me.Label1)
        Me.GRB_General.Controls.Add(Me.Label18)
        Me.GRB_General.Controls.Add(Me.CBX_Openings)
        Me.GRB_General.Controls.Add(Me.Label20)
        Me.GRB_General.Controls.Add(Me.Label24)
        Me.GRB_General.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_General.Location = New System.Drawing.Point(0, 0)
        Me.GRB_General.Name = "GRB_General"
        Me.GRB_General.Size = New System.Drawing.Size(1042, 264)
        Me.GRB_General.TabIndex = 5
        Me.GRB_General.TabStop = False
        Me.GRB_General.Text = "1. General"
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(56, 74)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(98, 13)
        Me.Label32.TabIndex = 47
        Me.Label32.Text = "Wall type"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WALLTYPE
        '
        Me.CBX_WALLTYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WALLTYPE.FormattingEnabled = True
        Me.CBX_WALLTYPE.Items.AddRange(New Object() {"Diaphragm wall", "Secant pile wall"})
        Me.CBX_WALLTYPE.Location = New System.Drawing.Point(159, 68)
        Me.CBX_WALLTYPE.Name = "CBX_WALLTYPE"
        Me.CBX_WALLTYPE.Size = New System.Drawing.Size(176, 21)
        Me.CBX_WALLTYPE.TabIndex = 46
        '
        'GRB_RIGHTRING
        '
        Me.GRB_RIGHTRING.Controls.Add(Me.PAN_R2)
        Me.GRB_RIGHTRING.Controls.Add(Me.CHK_RightRingDifferent)
        Me.GRB_RIGHTRING.Location = New System.Drawing.Point(6, 202)
        Me.GRB_RIGHTRING.Name = "GRB_RIGHTRING"
        Me.GRB_RIGHTRING.Size = New System.Drawing.Size(347, 61)
        Me.GRB_RIGHTRING.TabIndex = 45
        Me.GRB_RIGHTRING.TabStop = False
        Me.GRB_RIGHTRING.Text = "Right ring dimensions"
        Me.GRB_RIGHTRING.Visible = False
        '
        'PAN_R2
        '
        Me.PAN_R2.Controls.Add(Me.Label29)
        Me.PAN_R2.Controls.Add(Me.TXT_Rr)
        Me.PAN_R2.Controls.Add(Me.LAB_L23)
        Me.PAN_R2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_R2.Location = New System.Drawing.Point(3, 32)
        Me.PAN_R2.Name = "PAN_R2"
        Me.PAN_R2.Size = New System.Drawing.Size(341, 26)
        Me.PAN_R2.TabIndex = 33
        Me.PAN_R2.Visible = False
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(101, 3)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(113, 23)
        Me.Label29.TabIndex = 31
        Me.Label29.Text = "Internal radius Rr"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Rr
        '
        Me.TXT_Rr.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Rr.Location = New System.Drawing.Point(214, 4)
        Me.TXT_Rr.Name = "TXT_Rr"
        Me.TXT_Rr.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Rr.TabIndex = 30
        '
        'LAB_L23
        '
        Me.LAB_L23.Location = New System.Drawing.Point(284, 7)
        Me.LAB_L23.Name = "LAB_L23"
        Me.LAB_L23.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L23.TabIndex = 32
        Me.LAB_L23.Text = "% Lfix"
        Me.LAB_L23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_RightRingDifferent
        '
        Me.CHK_RightRingDifferent.AutoSize = True
        Me.CHK_RightRingDifferent.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_RightRingDifferent.Location = New System.Drawing.Point(3, 16)
        Me.CHK_RightRingDifferent.Name = "CHK_RightRingDifferent"
        Me.CHK_RightRingDifferent.Size = New System.Drawing.Size(341, 17)
        Me.CHK_RightRingDifferent.TabIndex = 0
        Me.CHK_RightRingDifferent.Text = "Specify different radius for right ring"
        Me.CHK_RightRingDifferent.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GRB_ConcreteStrut)
        Me.GroupBox4.Controls.Add(Me.GRB_STEEL_STRUT)
        Me.GroupBox4.Controls.Add(Me.CBX_StrutType)
        Me.GroupBox4.Location = New System.Drawing.Point(720, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(316, 196)
        Me.GroupBox4.TabIndex = 44
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Bracing at king panels"
        '
        'GRB_ConcreteStrut
        '
        Me.GRB_ConcreteStrut.Controls.Add(Me.BTN_AddSlabs)
        Me.GRB_ConcreteStrut.Controls.Add(Me.BTN_EditSlabs)
        Me.GRB_ConcreteStrut.Controls.Add(Me.CBX_Slabs)
        Me.GRB_ConcreteStrut.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_ConcreteStrut.Location = New System.Drawing.Point(3, 91)
        Me.GRB_ConcreteStrut.Name = "GRB_ConcreteStrut"
        Me.GRB_ConcreteStrut.Size = New System.Drawing.Size(310, 54)
        Me.GRB_ConcreteStrut.TabIndex = 2
        Me.GRB_ConcreteStrut.TabStop = False
        Me.GRB_ConcreteStrut.Text = "Concrete Section"
        '
        'BTN_AddSlabs
        '
        Me.BTN_AddSlabs.Id = "cc0aedbc-8750-406d-9b3c-ab9d4357aa85"
        Me.BTN_AddSlabs.Location = New System.Drawing.Point(183, 19)
        Me.BTN_AddSlabs.Name = "BTN_AddSlabs"
        Me.BTN_AddSlabs.Size = New System.Drawing.Size(123, 21)
        Me.BTN_AddSlabs.TabIndex = 26
        Me.BTN_AddSlabs.Text = "Add typical"
        '
        'BTN_EditSlabs
        '
        Me.BTN_EditSlabs.Id = "014d8c80-aa39-46e4-b580-c18885206992"
        Me.BTN_EditSlabs.Location = New System.Drawing.Point(133, 19)
        Me.BTN_EditSlabs.Name = "BTN_EditSlabs"
        Me.BTN_EditSlabs.Size = New System.Drawing.Size(50, 21)
        Me.BTN_EditSlabs.TabIndex = 25
        Me.BTN_EditSlabs.Text = "Edit"
        '
        'CBX_Slabs
        '
        Me.CBX_Slabs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Slabs.FormattingEnabled = True
        Me.CBX_Slabs.Location = New System.Drawing.Point(3, 19)
        Me.CBX_Slabs.Name = "CBX_Slabs"
        Me.CBX_Slabs.Size = New System.Drawing.Size(127, 21)
        Me.CBX_Slabs.TabIndex = 24
        '
        'GRB_STEEL_STRUT
        '
        Me.GRB_STEEL_STRUT.Controls.Add(Me.BTN_AddStrut)
        Me.GRB_STEEL_STRUT.Controls.Add(Me.BTN_EditStrut)
        Me.GRB_STEEL_STRUT.Controls.Add(Me.CBX_STEEL_STRUT)
        Me.GRB_STEEL_STRUT.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_STEEL_STRUT.Location = New System.Drawing.Point(3, 37)
        Me.GRB_STEEL_STRUT.Name = "GRB_STEEL_STRUT"
        Me.GRB_STEEL_STRUT.Size = New System.Drawing.Size(310, 54)
        Me.GRB_STEEL_STRUT.TabIndex = 1
        Me.GRB_STEEL_STRUT.TabStop = False
        Me.GRB_STEEL_STRUT.Text = "Steel Strut Section"
        '
        'BTN_AddStrut
        '
        Me.BTN_AddStrut.Id = "d7644083-d309-41bb-827c-619bdbf9c940"
        Me.BTN_AddStrut.Location = New System.Drawing.Point(183, 13)
        Me.BTN_AddStrut.Name = "BTN_AddStrut"
        Me.BTN_AddStrut.Size = New System.Drawing.Size(50, 21)
        Me.BTN_AddStrut.TabIndex = 23
        Me.BTN_AddStrut.Text = "Add"
        '
        'BTN_EditStrut
        '
        Me.BTN_EditStrut.Id = "9708ee27-381d-44c4-89a4-1cbda836eea5"
        Me.BTN_EditStrut.Location = New System.Drawing.Point(133, 13)
        Me.BTN_EditStrut.Name = "BTN_EditStrut"
        Me.BTN_EditStrut.Size = New System.Drawing.Size(50, 21)
        Me.BTN_EditStrut.TabIndex = 22
        Me.BTN_EditStrut.Text = "Edit"
        '
        'CBX_STEEL_STRUT
        '
        Me.CBX_STEEL_STRUT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_STEEL_STRUT.FormattingEnabled = True
        Me.CBX_STEEL_STRUT.Location = New System.Drawing.Point(3, 13)
        Me.CBX_STEEL_STRUT.Name = "CBX_STEEL_STRUT"
        Me.CBX_STEEL_STRUT.Size = New System.Drawing.Size(127, 21)
        Me.CBX_STEEL_STRUT.TabIndex = 0
        '
        'CBX_StrutType
        '
        Me.CBX_StrutType.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_StrutType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StrutType.FormattingEnabled = True
        Me.CBX_StrutType.Items.AddRange(New Object() {"Concrete strut", "Single steel strut", "Double steel strut"})
        Me.CBX_StrutType.Location = New System.Drawing.Point(3, 16)
        Me.CBX_StrutType.Name = "CBX_StrutType"
        Me.CBX_StrutType.Size = New System.Drawing.Size(310, 21)
        Me.CBX_StrutType.TabIndex = 0
        '
        'TXT_Lwall
        '
        Me.TXT_Lwall.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Lwall.Id = "d24176e1-bacb-4a98-adcd-63ff72603862"
        Me.TXT_Lwall.Location = New System.Drawing.Point(580, 66)
        Me.TXT_Lwall.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Lwall.Name = "TXT_Lwall"
        Me.TXT_Lwall.Size = New System.Drawing.Size(59, 21)
        Me.TXT_Lwall.TabIndex = 43
        Me.TXT_Lwall.Text = "0"
        Me.TXT_Lwall.TextEditorWidth = 53
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(514, 70)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(63, 13)
        Me.Label28.TabIndex = 42
        Me.Label28.Text = "Hwall"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Hexc
        '
        Me.TXT_Hexc.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Hexc.Id = "d314865d-6b43-4ae3-ac05-7f78112ba91c"
        Me.TXT_Hexc.Location = New System.Drawing.Point(406, 66)
        Me.TXT_Hexc.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Hexc.Name = "TXT_Hexc"
        Me.TXT_Hexc.Size = New System.Drawing.Size(59, 21)
        Me.TXT_Hexc.TabIndex = 41
        Me.TXT_Hexc.Text = "0"
        Me.TXT_Hexc.TextEditorWidth = 53
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(363, 70)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(40, 13)
        Me.Label27.TabIndex = 40
        Me.Label27.Text = "Hexc"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_EquallyAdjust
        '
        Me.CHK_EquallyAdjust.AutoSize = True
        Me.CHK_EquallyAdjust.Location = New System.Drawing.Point(385, 19)
        Me.CHK_EquallyAdjust.Name = "CHK_EquallyAdjust"
        Me.CHK_EquallyAdjust.Size = New System.Drawing.Size(157, 17)
        Me.CHK_EquallyAdjust.TabIndex = 39
        Me.CHK_EquallyAdjust.Text = "Equally adjust panel lengths"
        Me.CHK_EquallyAdjust.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(643, 42)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(45, 16)
        Me.Label26.TabIndex = 38
        Me.Label26.Text = "deg"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.Id = "5a3c3513-fd6e-413b-a1e1-e1b40765edf7"
        Me.TextBox1.Location = New System.Drawing.Point(580, 40)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(59, 21)
        Me.TextBox1.TabIndex = 37
        Me.TextBox1.Text = "0"
        Me.TextBox1.TextEditorWidth = 53
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(486, 44)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(90, 13)
        Me.Label25.TabIndex = 36
        Me.Label25.Text = "Rotation"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PAN_KING_T)
        Me.GroupBox1.Controls.Add(Me.Label33)
        Me.GroupBox1.Controls.Add(Me.CBX_WALLTYPE_KING)
        Me.GroupBox1.Controls.Add(Me.LAB_L3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TXT_dK)
        Me.GroupBox1.Location = New System.Drawing.Point(366, 95)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(348, 140)
        Me.GroupBox1.TabIndex = 35
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Intermediate king panel dimensions"
        '
        'PAN_KING_T
        '
        Me.PAN_KING_T.Controls.Add(Me.LAB_L4)
        Me.PAN_KING_T.Controls.Add(Me.Label5)
        Me.PAN_KING_T.Controls.Add(Me.TXT_tK)
        Me.PAN_KING_T.Controls.Add(Me.TXT_wK)
        Me.PAN_KING_T.Controls.Add(Me.Label2)
        Me.PAN_KING_T.Controls.Add(Me.LAB_L2)
        Me.PAN_KING_T.Location = New System.Drawing.Point(13, 79)
        Me.PAN_KING_T.Name = "PAN_KING_T"
        Me.PAN_KING_T.Size = New System.Drawing.Size(328, 60)
        Me.PAN_KING_T.TabIndex = 50
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(274, 30)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L4.TabIndex = 36
        Me.LAB_L4.Text = "% Lfix"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(25, 27)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(179, 23)
        Me.Label5.TabIndex = 35
        Me.Label5.Text = "Face thickness tK"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_tK
        '
        Me.TXT_tK.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_tK.Location = New System.Drawing.Point(204, 28)
        Me.TXT_tK.Name = "TXT_tK"
        Me.TXT_tK.Size = New System.Drawing.Size(69, 20)
        Me.TXT_tK.TabIndex = 34
        '
        'TXT_wK
        '
        Me.TXT_wK.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_wK.Location = New System.Drawing.Point(204, 2)
        Me.TXT_wK.Name = "TXT_wK"
        Me.TXT_wK.Size = New System.Drawing.Size(69, 20)
        Me.TXT_wK.TabIndex = 27
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(10, 1)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(194, 23)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Panel face width wK"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(274, 4)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L2.TabIndex = 30
        Me.LAB_L2.Text = "% Lfix"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(43, 25)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(98, 13)
        Me.Label33.TabIndex = 49
        Me.Label33.Text = "Wall type"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WALLTYPE_KING
        '
        Me.CBX_WALLTYPE_KING.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WALLTYPE_KING.FormattingEnabled = True
        Me.CBX_WALLTYPE_KING.Items.AddRange(New Object() {"Diaphragm wall", "Secant pile wall"})
        Me.CBX_WALLTYPE_KING.Location = New System.Drawing.Point(146, 19)
        Me.CBX_WALLTYPE_KING.Name = "CBX_WALLTYPE_KING"
        Me.CBX_WALLTYPE_KING.Size = New System.Drawing.Size(176, 21)
        Me.CBX_WALLTYPE_KING.TabIndex = 48
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(284, 57)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L3.TabIndex = 33
        Me.LAB_L3.Text = "% Lfix"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(206, 23)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Overall section depth dK"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_dK
        '
        Me.TXT_dK.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_dK.Location = New System.Drawing.Point(214, 55)
        Me.TXT_dK.Name = "TXT_dK"
        Me.TXT_dK.Size = New System.Drawing.Size(69, 20)
        Me.TXT_dK.TabIndex = 31
        '
        'Panel_Rad
        '
        Me.Panel_Rad.Controls.Add(Me.LAB_L17)
        Me.Panel_Rad.Controls.Add(Me.Label17)
        Me.Panel_Rad.Controls.Add(Me.TXT_ringPanelWidth)
        Me.Panel_Rad.Controls.Add(Me.LAB_L10)
        Me.Panel_Rad.Controls.Add(Me.Label13)
        Me.Panel_Rad.Controls.Add(Me.TXT_Tr)
        Me.Panel_Rad.Controls.Add(Me.Label7)
        Me.Panel_Rad.Controls.Add(Me.TXT_Sk)
        Me.Panel_Rad.Controls.Add(Me.LAB_L5)
        Me.Panel_Rad.Controls.Add(Me.Label6)
        Me.Panel_Rad.Controls.Add(Me.TXT_R)
        Me.Panel_Rad.Controls.Add(Me.LAB_L1)
        Me.Panel_Rad.Location = New System.Drawing.Point(6, 96)
        Me.Panel_Rad.Name = "Panel_Rad"
        Me.Panel_Rad.Size = New System.Drawing.Size(348, 103)
        Me.Panel_Rad.TabIndex = 33
        '
        'LAB_L17
        '
        Me.LAB_L17.Location = New System.Drawing.Point(290, 84)
        Me.LAB_L17.Name = "LAB_L17"
        Me.LAB_L17.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L17.TabIndex = 42
        Me.LAB_L17.Text = "% Lfix"
        Me.LAB_L17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(41, 81)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(179, 19)
        Me.Label17.TabIndex = 41
        Me.Label17.Text = "basic ring panel width"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ringPanelWidth
        '
        Me.TXT_ringPanelWidth.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_ringPanelWidth.Location = New System.Drawing.Point(220, 82)
        Me.TXT_ringPanelWidth.Name = "TXT_ringPanelWidth"
        Me.TXT_ringPanelWidth.Size = New System.Drawing.Size(69, 20)
        Me.TXT_ringPanelWidth.TabIndex = 40
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(290, 60)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L10.TabIndex = 39
        Me.LAB_L10.Text = "% Lfix"
        Me.LAB_L10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(41, 57)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(179, 23)
        Me.Label13.TabIndex = 38
        Me.Label13.Text = "ring wall thickness Tr"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Tr
        '
        Me.TXT_Tr.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Tr.Location = New System.Drawing.Point(220, 58)
        Me.TXT_Tr.Name = "TXT_Tr"
        Me.TXT_Tr.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Tr.TabIndex = 37
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(9, 31)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(211, 23)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "Spacing of king panels Sk"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Sk
        '
        Me.TXT_Sk.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Sk.Location = New System.Drawing.Point(220, 32)
        Me.TXT_Sk.Name = "TXT_Sk"
        Me.TXT_Sk.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Sk.TabIndex = 30
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(290, 35)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L5.TabIndex = 32
        Me.LAB_L5.Text = "% Lfix"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(107, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 23)
        Me.Label6.TabIndex = 26
        Me.Label6.Text = "Internal radius R"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_R
        '
        Me.TXT_R.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_R.Location = New System.Drawing.Point(220, 6)
        Me.TXT_R.Name = "TXT_R"
        Me.TXT_R.Size = New System.Drawing.Size(69, 20)
        Me.TXT_R.TabIndex = 25
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(290, 9)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L1.TabIndex = 29
        Me.LAB_L1.Text = "% Lfix"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(138, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Number of openings"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Openings
        '
        Me.CBX_Openings.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Openings.FormattingEnabled = True
        Me.CBX_Openings.Items.AddRange(New Object() {"2", "3", "4", "5", "6", "7"})
        Me.CBX_Openings.Location = New System.Drawing.Point(156, 19)
        Me.CBX_Openings.Name = "CBX_Openings"
        Me.CBX_Openings.Size = New System.Drawing.Size(186, 21)
        Me.CBX_Openings.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GRB_2A)
        Me.GroupBox2.Controls.Add(Me.GRB_2b)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.CBX_LeftOpeningShape)
        Me.GroupBox2.Controls.Add(Me.GRB_2C)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 270)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(351, 278)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Left Opening"
        '
        'GRB_2A
        '
        Me.GRB_2A.Controls.Add(Me.LAB_L7)
        Me.GRB_2A.Controls.Add(Me.Label11)
        Me.GRB_2A.Controls.Add(Me.TXT_dL1)
        Me.GRB_2A.Controls.Add(Me.TXT_wL1)
        Me.GRB_2A.Controls.Add(Me.Label8)
        Me.GRB_2A.Controls.Add(Me.LAB_L6)
        Me.GRB_2A.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_2A.Location = New System.Drawing.Point(3, 48)
        Me.GRB_2A.Name = "GRB_2A"
        Me.GRB_2A.Size = New System.Drawing.Size(345, 78)
        Me.GRB_2A.TabIndex = 3
        Me.GRB_2A.TabStop = False
        Me.GRB_2A.Text = "2.A Left Main Panel Data"
        Me.GRB_2A.Visible = False
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(287, 46)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L7.TabIndex = 36
        Me.LAB_L7.Text = "% Lfix"
        Me.LAB_L7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(-84, 43)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(301, 23)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "Overall section depth d.L"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_dL1
        '
        Me.TXT_dL1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_dL1.Location = New System.Drawing.Point(217, 44)
        Me.TXT_dL1.Name = "TXT_dL1"
        Me.TXT_dL1.Size = New System.Drawing.Size(69, 20)
        Me.TXT_dL1.TabIndex = 34
        '
        'TXT_wL1
        '
        Me.TXT_wL1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_wL1.Location = New System.Drawing.Point(217, 19)
        Me.TXT_wL1.Name = "TXT_wL1"
        Me.TXT_wL1.Size = New System.Drawing.Size(69, 20)
        Me.TXT_wL1.TabIndex = 31
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(23, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(194, 23)
        Me.Label8.TabIndex = 32
        Me.Label8.Text = "Panel face width wL1"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(287, 21)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L6.TabIndex = 33
        Me.LAB_L6.Text = "% Lfix"
        Me.LAB_L6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GRB_2b
        '
        Me.GRB_2b.Controls.Add(Me.PAN_LEFT_OPEN)
        Me.GRB_2b.Controls.Add(Me.PAN_LEFT_OFFSET)
        Me.GRB_2b.Controls.Add(Me.CHK_Left_SpecifyOpening)
        Me.GRB_2b.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_2b.Location = New System.Drawing.Point(3, 126)
        Me.GRB_2b.Name = "GRB_2b"
        Me.GRB_2b.Size = New System.Drawing.Size(345, 86)
        Me.GRB_2b.TabIndex = 4
        Me.GRB_2b.TabStop = False
        Me.GRB_2b.Text = "2.b Distance from closest intermediate king panel"
        Me.GRB_2b.Visible = False
        '
        'PAN_LEFT_OPEN
        '
        Me.PAN_LEFT_OPEN.Controls.Add(Me.LAB_L9)
        Me.PAN_LEFT_OPEN.Controls.Add(Me.Label12)
        Me.PAN_LEFT_OPEN.Controls.Add(Me.TXT_LLopen)
        Me.PAN_LEFT_OPEN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_LEFT_OPEN.Location = New System.Drawing.Point(3, 37)
        Me.PAN_LEFT_OPEN.Name = "PAN_LEFT_OPEN"
        Me.PAN_LEFT_OPEN.Size = New System.Drawing.Size(339, 23)
        Me.PAN_LEFT_OPEN.TabIndex = 6
        Me.PAN_LEFT_OPEN.Visible = False
        '
        'LAB_L9
        '
        Me.LAB_L9.Location = New System.Drawing.Point(281, 3)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L9.TabIndex = 39
        Me.LAB_L9.Text = "% Lfix"
        Me.LAB_L9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(6, 1)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(204, 20)
        Me.Label12.TabIndex = 38
        Me.Label12.Text = "Clear width (opening) L.Lopen"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_LLopen
        '
        Me.TXT_LLopen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_LLopen.Location = New System.Drawing.Point(211, 1)
        Me.TXT_LLopen.Name = "TXT_LLopen"
        Me.TXT_LLopen.Size = New System.Drawing.Size(69, 20)
        Me.TXT_LLopen.TabIndex = 37
        '
        'PAN_LEFT_OFFSET
        '
        Me.PAN_LEFT_OFFSET.Controls.Add(Me.LAB_L8)
        Me.PAN_LEFT_OFFSET.Controls.Add(Me.Label10)
        Me.PAN_LEFT_OFFSET.Controls.Add(Me.TXT_oLK)
        Me.PAN_LEFT_OFFSET.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_LEFT_OFFSET.Location = New System.Drawing.Point(3, 60)
        Me.PAN_LEFT_OFFSET.Name = "PAN_LEFT_OFFSET"
        Me.PAN_LEFT_OFFSET.Size = New System.Drawing.Size(339, 23)
        Me.PAN_LEFT_OFFSET.TabIndex = 5
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(281, 3)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L8.TabIndex = 39
        Me.LAB_L8.Text = "% Lfix"
        Me.LAB_L8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(38, 1)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(172, 20)
        Me.Label10.TabIndex = 38
        Me.Label10.Text = "Offset from king panel o.LK"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_oLK
        '
        Me.TXT_oLK.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_oLK.Location = New System.Drawing.Point(211, 1)
        Me.TXT_oLK.Name = "TXT_oLK"
        Me.TXT_oLK.Size = New System.Drawing.Size(69, 20)
        Me.TXT_oLK.TabIndex = 37
        '
        'CHK_Left_SpecifyOpening
        '
        Me.CHK_Left_SpecifyOpening.AutoSize = True
        Me.CHK_Left_SpecifyOpening.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Left_SpecifyOpening.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Left_SpecifyOpening.Name = "CHK_Left_SpecifyOpening"
        Me.CHK_Left_SpecifyOpening.Size = New System.Drawing.Size(339, 17)
        Me.CHK_Left_SpecifyOpening.TabIndex = 4
        Me.CHK_Left_SpecifyOpening.Text = "Specify opening width (vs. distance from king panel)"
        Me.CHK_Left_SpecifyOpening.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 19)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 21)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Shape"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_LeftOpeningShape
        '
        Me.CBX_LeftOpeningShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LeftOpeningShape.FormattingEnabled = True
        Me.CBX_LeftOpeningShape.Items.AddRange(New Object() {"Circular without any cuts", "Circular with main panels at distance ", "Cut with rectangular extension"})
        Me.CBX_LeftOpeningShape.Location = New System.Drawing.Point(110, 19)
        Me.CBX_LeftOpeningShape.Name = "CBX_LeftOpeningShape"
        Me.CBX_LeftOpeningShape.Size = New System.Drawing.Size(235, 21)
        Me.CBX_LeftOpeningShape.TabIndex = 0
        '
        'GRB_2C
        '
        Me.GRB_2C.Controls.Add(Me.TXT_Lel)
        Me.GRB_2C.Controls.Add(Me.Label9)
        Me.GRB_2C.Controls.Add(Me.LAB_L11)
        Me.GRB_2C.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_2C.Location = New System.Drawing.Point(3, 212)
        Me.GRB_2C.Name = "GRB_2C"
        Me.GRB_2C.Size = New System.Drawing.Size(345, 63)
        Me.GRB_2C.TabIndex = 5
        Me.GRB_2C.TabStop = False
        Me.GRB_2C.Text = "2.c. Extension SOE"
        Me.GRB_2C.Visible = False
        '
        'TXT_Lel
        '
        Me.TXT_Lel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Lel.Location = New System.Drawing.Point(214, 19)
        Me.TXT_Lel.Name = "TXT_Lel"
        Me.TXT_Lel.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Lel.TabIndex = 34
        Me.TXT_Lel.Text = "10"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(20, 18)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(194, 23)
        Me.Label9.TabIndex = 35
        Me.Label9.Text = "Box extension length L.eL"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L11
        '
        Me.LAB_L11.Location = New System.Drawing.Point(284, 21)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L11.TabIndex = 36
        Me.LAB_L11.Text = "% Lfix"
        Me.LAB_L11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GRB_3A)
        Me.GroupBox3.Controls.Add(Me.GRB_3B)
        Me.GroupBox3.Controls.Add(Me.Label22)
        Me.GroupBox3.Controls.Add(Me.CBX_RightOpeningShape)
        Me.GroupBox3.Controls.Add(Me.GRB_3C)
        Me.GroupBox3.Location = New System.Drawing.Point(363, 270)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(351, 278)
        Me.GroupBox3.TabIndex = 7
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "3. Right Opening"
        '
        'GRB_3A
        '
        Me.GRB_3A.Controls.Add(Me.LAB_L13)
        Me.GRB_3A.Controls.Add(Me.Label15)
        Me.GRB_3A.Controls.Add(Me.TXT_dR)
        Me.GRB_3A.Controls.Add(Me.TXT_wR1)
        Me.GRB_3A.Controls.Add(Me.Label16)
        Me.GRB_3A.Controls.Add(Me.LAB_L12)
        Me.GRB_3A.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_3A.Location = New System.Drawing.Point(3, 48)
        Me.GRB_3A.Name = "GRB_3A"
        Me.GRB_3A.Size = New System.Drawing.Size(345, 78)
        Me.GRB_3A.TabIndex = 3
        Me.GRB_3A.TabStop = False
        Me.GRB_3A.Text = "3.A Right Main Panel Data"
        Me.GRB_3A.Visible = False
        '
        'LAB_L13
        '
        Me.LAB_L13.Location = New System.Drawing.Point(287, 46)
        Me.LAB_L13.Name = "LAB_L13"
        Me.LAB_L13.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L13.TabIndex = 36
        Me.LAB_L13.Text = "% Lfix"
        Me.LAB_L13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(26, 43)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(191, 23)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "Overall section depth d.R"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_dR
        '
        Me.TXT_dR.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_dR.Location = New System.Drawing.Point(217, 44)
        Me.TXT_dR.Name = "TXT_dR"
        Me.TXT_dR.Size = New System.Drawing.Size(69, 20)
        Me.TXT_dR.TabIndex = 34
        '
        'TXT_wR1
        '
        Me.TXT_wR1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_wR1.Location = New System.Drawing.Point(217, 19)
        Me.TXT_wR1.Name = "TXT_wR1"
        Me.TXT_wR1.Size = New System.Drawing.Size(69, 20)
        Me.TXT_wR1.TabIndex = 31
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(23, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(194, 23)
        Me.Label16.TabIndex = 32
        Me.Label16.Text = "Panel face width wR1"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L12
        '
        Me.LAB_L12.Location = New System.Drawing.Point(287, 21)
        Me.LAB_L12.Name = "LAB_L12"
        Me.LAB_L12.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L12.TabIndex = 33
        Me.LAB_L12.Text = "% Lfix"
        Me.LAB_L12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GRB_3B
        '
        Me.GRB_3B.Controls.Add(Me.PAN_RIGHT_OPEN)
        Me.GRB_3B.Controls.Add(Me.PAN_RIGHT_OFFSET)
        Me.GRB_3B.Controls.Add(Me.CHK_Right_SpecifyOpening)
        Me.GRB_3B.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_3B.Location = New System.Drawing.Point(3, 126)
        Me.GRB_3B.Name = "GRB_3B"
        Me.GRB_3B.Size = New System.Drawing.Size(345, 86)
        Me.GRB_3B.TabIndex = 4
        Me.GRB_3B.TabStop = False
        Me.GRB_3B.Text = "3.b Distance from closest intermediate king panel"
        Me.GRB_3B.Visible = False
        '
        'PAN_RIGHT_OPEN
        '
        Me.PAN_RIGHT_OPEN.Controls.Add(Me.LAB_L14)
        Me.PAN_RIGHT_OPEN.Controls.Add(Me.Label19)
        Me.PAN_RIGHT_OPEN.Controls.Add(Me.TXT_LRopen)
        Me.PAN_RIGHT_OPEN.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_RIGHT_OPEN.Location = New System.Drawing.Point(3, 37)
        Me.PAN_RIGHT_OPEN.Name = "PAN_RIGHT_OPEN"
        Me.PAN_RIGHT_OPEN.Size = New System.Drawing.Size(339, 23)
        Me.PAN_RIGHT_OPEN.TabIndex = 6
        Me.PAN_RIGHT_OPEN.Visible = False
        '
        'LAB_L14
        '
        Me.LAB_L14.Location = New System.Drawing.Point(281, 3)
        Me.LAB_L14.Name = "LAB_L14"
        Me.LAB_L14.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L14.TabIndex = 39
        Me.LAB_L14.Text = "% Lfix"
        Me.LAB_L14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(6, 1)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(204, 20)
        Me.Label19.TabIndex = 38
        Me.Label19.Text = "Clear width (opening) L.Ropen"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_LRopen
        '
        Me.TXT_LRopen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_LRopen.Location = New System.Drawing.Point(211, 1)
        Me.TXT_LRopen.Name = "TXT_LRopen"
        Me.TXT_LRopen.Size = New System.Drawing.Size(69, 20)
        Me.TXT_LRopen.TabIndex = 37
        '
        'PAN_RIGHT_OFFSET
        '
        Me.PAN_RIGHT_OFFSET.Controls.Add(Me.LAB_L15)
        Me.PAN_RIGHT_OFFSET.Controls.Add(Me.Label21)
        Me.PAN_RIGHT_OFFSET.Controls.Add(Me.TXT_oRK)
        Me.PAN_RIGHT_OFFSET.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_RIGHT_OFFSET.Location = New System.Drawing.Point(3, 60)
        Me.PAN_RIGHT_OFFSET.Name = "PAN_RIGHT_OFFSET"
        Me.PAN_RIGHT_OFFSET.Size = New System.Drawing.Size(339, 23)
        Me.PAN_RIGHT_OFFSET.TabIndex = 5
        '
        'LAB_L15
        '
        Me.LAB_L15.Location = New System.Drawing.Point(281, 3)
        Me.LAB_L15.Name = "LAB_L15"
        Me.LAB_L15.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L15.TabIndex = 39
        Me.LAB_L15.Text = "% Lfix"
        Me.LAB_L15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(38, 1)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(172, 20)
        Me.Label21.TabIndex = 38
        Me.Label21.Text = "Offset from king panel o.RK"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_oRK
        '
        Me.TXT_oRK.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_oRK.Location = New System.Drawing.Point(211, 1)
        Me.TXT_oRK.Name = "TXT_oRK"
        Me.TXT_oRK.Size = New System.Drawing.Size(69, 20)
        Me.TXT_oRK.TabIndex = 37
        '
        'CHK_Right_SpecifyOpening
        '
        Me.CHK_Right_SpecifyOpening.AutoSize = True
        Me.CHK_Right_SpecifyOpening.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Right_SpecifyOpening.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Right_SpecifyOpening.Name = "CHK_Right_SpecifyOpening"
        Me.CHK_Right_SpecifyOpening.Size = New System.Drawing.Size(339, 17)
        Me.CHK_Right_SpecifyOpening.TabIndex = 4
        Me.CHK_Right_SpecifyOpening.Text = "Specify opening width (vs. distance from king panel)"
        Me.CHK_Right_SpecifyOpening.UseVisualStyleBackColor = True
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(6, 19)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(98, 21)
        Me.Label22.TabIndex = 2
        Me.Label22.Text = "Shape"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RightOpeningShape
        '
        Me.CBX_RightOpeningShape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RightOpeningShape.FormattingEnabled = True
        Me.CBX_RightOpeningShape.Items.AddRange(New Object() {"Circular without any cuts", "Circular with main panels at distance ", "Cut with rectangular extension"})
        Me.CBX_RightOpeningShape.Location = New System.Drawing.Point(110, 19)
        Me.CBX_RightOpeningShape.Name = "CBX_RightOpeningShape"
        Me.CBX_RightOpeningShape.Size = New System.Drawing.Size(235, 21)
        Me.CBX_RightOpeningShape.TabIndex = 0
        '
        'GRB_3C
        '
        Me.GRB_3C.Controls.Add(Me.TXT_LeR)
        Me.GRB_3C.Controls.Add(Me.Label23)
        Me.GRB_3C.Controls.Add(Me.LAB_L16)
        Me.GRB_3C.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_3C.Location = New System.Drawing.Point(3, 212)
        Me.GRB_3C.Name = "GRB_3C"
        Me.GRB_3C.Size = New System.Drawing.Size(345, 63)
        Me.GRB_3C.TabIndex = 5
        Me.GRB_3C.TabStop = False
        Me.GRB_3C.Text = "2.c. Extension SOE"
        Me.GRB_3C.Visible = False
        '
        'TXT_LeR
        '
        Me.TXT_LeR.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_LeR.Location = New System.Drawing.Point(214, 19)
        Me.TXT_LeR.Name = "TXT_LeR"
        Me.TXT_LeR.Size = New System.Drawing.Size(69, 20)
        Me.TXT_LeR.TabIndex = 34
        Me.TXT_LeR.Text = "10"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(20, 18)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(194, 23)
        Me.Label23.TabIndex = 35
        Me.Label23.Text = "Box extension length L.eR"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L16
        '
        Me.LAB_L16.Location = New System.Drawing.Point(284, 21)
        Me.LAB_L16.Name = "LAB_L16"
        Me.LAB_L16.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L16.TabIndex = 36
        Me.LAB_L16.Text = "% Lfix"
        Me.LAB_L16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label30)
        Me.GroupBox5.Controls.Add(Me.TXT_h2B)
        Me.GroupBox5.Controls.Add(Me.LAB_L19)
        Me.GroupBox5.Controls.Add(Me.Label34)
        Me.GroupBox5.Controls.Add(Me.DGR)
        Me.GroupBox5.Location = New System.Drawing.Point(723, 270)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(313, 205)
        Me.GroupBox5.TabIndex = 3
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Additional Bracing Levels"
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(189, 154)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(121, 48)
        Me.Label30.TabIndex = 29
        Me.Label30.Text = "below the lowest support level (before the lowest support is installed)"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_h2B
        '
        Me.TXT_h2B.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_h2B.Id = "7e8b41ab-06e7-4286-b717-30ad55bd796a"
        Me.TXT_h2B.Location = New System.Drawing.Point(112, 157)
        Me.TXT_h2B.Name = "TXT_h2B"
        Me.TXT_h2B.Size = New System.Drawing.Size(55, 21)
        Me.TXT_h2B.TabIndex = 30
        Me.TXT_h2B.Text = "2"
        Me.TXT_h2B.TextEditorWidth = 49
        '
        'LAB_L19
        '
        Me.LAB_L19.Location = New System.Drawing.Point(169, 161)
        Me.LAB_L19.Name = "LAB_L19"
        Me.LAB_L19.Size = New System.Drawing.Size(48, 13)
        Me.LAB_L19.TabIndex = 28
        Me.LAB_L19.Text = "ft"
        Me.LAB_L19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(6, 154)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(104, 26)
        Me.Label34.TabIndex = 27
        Me.Label34.Text = "Subgrade at each stage is h2"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'DGR
        '
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_D, Me.COL_Hexc, Me.COL_ELEV})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGR.Location = New System.Drawing.Point(3, 16)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(307, 135)
        Me.DGR.TabIndex = 26
        '
        'COL_D
        '
        Me.COL_D.HeaderText = "Depth"
        Me.COL_D.Name = "COL_D"
        Me.COL_D.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_D.Width = 80
        '
        'COL_Hexc
        '
        Me.COL_Hexc.HeaderText = "Hexc"
        Me.COL_Hexc.Name = "COL_Hexc"
        Me.COL_Hexc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Hexc.Width = 80
        '
        'COL_ELEV
        '
        Me.COL_ELEV.HeaderText = "Support EL."
        Me.COL_ELEV.Name = "COL_ELEV"
        Me.COL_ELEV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_ELEV.Width = 80
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.PAN_WAT)
        Me.GroupBox6.Controls.Add(Me.Panel3)
        Me.GroupBox6.Location = New System.Drawing.Point(723, 476)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(309, 63)
        Me.GroupBox6.TabIndex = 8
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Water"
        '
        'PAN_WAT
        '
        Me.PAN_WAT.Controls.Add(Me.Label31)
        Me.PAN_WAT.Controls.Add(Me.TXT_WATER_USER)
        Me.PAN_WAT.Controls.Add(Me.LAB_L21)
        Me.PAN_WAT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_WAT.Location = New System.Drawing.Point(3, 39)
        Me.PAN_WAT.Name = "PAN_WAT"
        Me.PAN_WAT.Size = New System.Drawing.Size(303, 21)
        Me.PAN_WAT.TabIndex = 1
        Me.PAN_WAT.Visible = False
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(42, 4)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(63, 13)
        Me.Label31.TabIndex = 43
        Me.Label31.Text = "Water EL"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WATER_USER
        '
        Me.TXT_WATER_USER.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_WATER_USER.Id = "7297eeea-4777-449b-8357-01d1e195accf"
        Me.TXT_WATER_USER.Location = New System.Drawing.Point(109, 0)
        Me.TXT_WATER_USER.Name = "TXT_WATER_USER"
        Me.TXT_WATER_USER.Size = New System.Drawing.Size(55, 21)
        Me.TXT_WATER_USER.TabIndex = 32
        Me.TXT_WATER_USER.Text = "2"
        Me.TXT_WATER_USER.TextEditorWidth = 49
        '
        'LAB_L21
        '
        Me.LAB_L21.Location = New System.Drawing.Point(166, 4)
        Me.LAB_L21.Name = "LAB_L21"
        Me.LAB_L21.Size = New System.Drawing.Size(48, 13)
        Me.LAB_L21.TabIndex = 31
        Me.LAB_L21.Text = "ft"
        Me.LAB_L21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CBX_DS)
        Me.Panel3.Controls.Add(Me.CHK_WATER_DS)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(303, 23)
        Me.Panel3.TabIndex = 0
        '
        'CBX_DS
        '
        Me.CBX_DS.Dock = System.Windows.Forms.DockStyle.Right
        Me.CBX_DS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DS.FormattingEnabled = True
        Me.CBX_DS.Location = New System.Drawing.Point(153, 0)
        Me.CBX_DS.Name = "CBX_DS"
        Me.CBX_DS.Size = New System.Drawing.Size(150, 21)
        Me.CBX_DS.TabIndex = 1
        '
        'CHK_WATER_DS
        '
        Me.CHK_WATER_DS.AutoSize = True
        Me.CHK_WATER_DS.Checked = True
        Me.CHK_WATER_DS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_WATER_DS.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_WATER_DS.Location = New System.Drawing.Point(0, 0)
        Me.CHK_WATER_DS.Name = "CHK_WATER_DS"
        Me.CHK_WATER_DS.Size = New System.Drawing.Size(116, 23)
        Me.CHK_WATER_DS.TabIndex = 0
        Me.CHK_WATER_DS.Text = "Use design section"
        Me.CHK_WATER_DS.UseVisualStyleBackColor = True
        '
        'FRM_3D_Wiz_Caterpilar_SOE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1042, 566)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GRB_General)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3D_Wiz_Caterpilar_SOE"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Caterpillar SOE Wizard"
        Me.Panel1.ResumeLayout(False)
        Me.GRB_General.ResumeLayout(False)
        Me.GRB_General.PerformLayout()
        Me.GRB_RIGHTRING.ResumeLayout(False)
        Me.GRB_RIGHTRING.PerformLayout()
        Me.PAN_R2.ResumeLayout(False)
        Me.PAN_R2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GRB_ConcreteStrut.ResumeLayout(False)
        Me.GRB_STEEL_STRUT.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_KING_T.ResumeLayout(False)
        Me.PAN_KING_T.PerformLayout()
        Me.Panel_Rad.ResumeLayout(False)
        Me.Panel_Rad.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GRB_2A.ResumeLayout(False)
        Me.GRB_2A.PerformLayout()
        Me.GRB_2b.ResumeLayout(False)
        Me.GRB_2b.PerformLayout()
        Me.PAN_LEFT_OPEN.ResumeLayout(False)
        Me.PAN_LEFT_OPEN.PerformLayout()
        Me.PAN_LEFT_OFFSET.ResumeLayout(False)
        Me.PAN_LEFT_OFFSET.PerformLayout()
        Me.GRB_2C.ResumeLayout(False)
        Me.GRB_2C.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GRB_3A.ResumeLayout(False)
        Me.GRB_3A.PerformLayout()
        Me.GRB_3B.ResumeLayout(False)
        Me.GRB_3B.PerformLayout()
        Me.PAN_RIGHT_OPEN.ResumeLayout(False)
        Me.PAN_RIGHT_OPEN.PerformLayout()
        Me.PAN_RIGHT_OFFSET.ResumeLayout(False)
        Me.PAN_RIGHT_OFFSET.PerformLayout()
        Me.GRB_3C.ResumeLayout(False)
        Me.GRB_3C.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.PAN_WAT.ResumeLayout(False)
        Me.PAN_WAT.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB_General As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Openings As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_tK As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_wK As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_dK As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Panel_Rad As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_R As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_Sk As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_2A As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_dL1 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_wL1 As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_LeftOpeningShape As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_2b As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_LEFT_OPEN As System.Windows.Forms.Panel
    Friend WithEvents LAB_L9 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_LLopen As System.Windows.Forms.TextBox
    Friend WithEvents PAN_LEFT_OFFSET As System.Windows.Forms.Panel
    Friend WithEvents LAB_L8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_oLK As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Left_SpecifyOpening As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_2C As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_Tr As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Lel As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LAB_L11 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_3A As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TXT_dR As System.Windows.Forms.TextBox
    Friend WithEvents TXT_wR1 As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LAB_L12 As System.Windows.Forms.Label
    Friend WithEvents GRB_3B As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_RIGHT_OPEN As System.Windows.Forms.Panel
    Friend WithEvents LAB_L14 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TXT_LRopen As System.Windows.Forms.TextBox
    Friend WithEvents PAN_RIGHT_OFFSET As System.Windows.Forms.Panel
    Friend WithEvents LAB_L15 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TXT_oRK As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Right_SpecifyOpening As System.Windows.Forms.CheckBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents CBX_RightOpeningShape As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_3C As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_LeR As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents LAB_L16 As System.Windows.Forms.Label
    Friend WithEvents LAB_L17 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TXT_ringPanelWidth As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Z As Elegant.Ui.TextBox
    Friend WithEvents TXT_Y As Elegant.Ui.TextBox
    Friend WithEvents TXT_X As Elegant.Ui.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As Elegant.Ui.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents CHK_EquallyAdjust As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Hexc As Elegant.Ui.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lwall As Elegant.Ui.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_ConcreteStrut As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_AddSlabs As Elegant.Ui.Button
    Friend WithEvents BTN_EditSlabs As Elegant.Ui.Button
    Friend WithEvents CBX_Slabs As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_STEEL_STRUT As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_AddStrut As Elegant.Ui.Button
    Friend WithEvents BTN_EditStrut As Elegant.Ui.Button
    Friend WithEvents CBX_STEEL_STRUT As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_StrutType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents COL_D As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Hexc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ELEV As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents TXT_h2B As Elegant.Ui.TextBox
    Friend WithEvents LAB_L19 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_WAT As System.Windows.Forms.Panel
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents TXT_WATER_USER As Elegant.Ui.TextBox
    Friend WithEvents LAB_L21 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents CBX_DS As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_WATER_DS As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_RIGHTRING As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_R2 As System.Windows.Forms.Panel
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents TXT_Rr As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L23 As System.Windows.Forms.Label
    Friend WithEvents CHK_RightRingDifferent As System.Windows.Forms.CheckBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents CBX_WALLTYPE As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_KING_T As System.Windows.Forms.Panel
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents CBX_WALLTYPE_KING As System.Windows.Forms.ComboBox
End Class
End Namespace
