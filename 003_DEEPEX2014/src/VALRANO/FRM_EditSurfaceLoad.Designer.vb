Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_EditSurfaceLoad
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TXT_XkeepBack As System.Windows.Forms.TextBox
    Friend WithEvents CHK_KeepFromWall As System.Windows.Forms.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Pz As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Px As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Z As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_X As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Active As System.Windows.Forms.CheckBox
    Friend WithEvents RB_PrestALL As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Pr2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Pr1 As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestThisStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_PrestFromTo As System.Windows.Forms.RadioButton
    Friend WithEvents CHK_Surface As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_Pz2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Px2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Z2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_X2 As System.Windows.Forms.TextBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents LAB_S2 As System.Windows.Forms.Label
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents LAB_S4 As System.Windows.Forms.Label
    Friend WithEvents LAB_S3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LAB_Windex As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_EditSurfaceLoad))
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_XkeepBack = New System.Windows.Forms.TextBox()
        Me.CHK_KeepFromWall = New System.Windows.Forms.CheckBox()
        Me.LAB_S2 = New System.Windows.Forms.Label()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Pz = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Px = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.CHK_Active = New System.Windows.Forms.CheckBox()
        Me.RB_PrestALL = New System.Windows.Forms.RadioButton()
        Me.TXT_Pr2 = New System.Windows.Forms.TextBox()
        Me.TXT_Pr1 = New System.Windows.Forms.TextBox()
        Me.RB_PrestThisStage = New System.Windows.Forms.RadioButton()
        Me.RB_PrestFromTo = New System.Windows.Forms.RadioButton()
        Me.CHK_Surface = New System.Windows.Forms.CheckBox()
        Me.LAB_S4 = New System.Windows.Forms.Label()
        Me.LAB_S3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_Pz2 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_Px2 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_Z2 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_X2 = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.LAB_Windex = New System.Windows.Forms.Label()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.CBX_LOAD_CALC_TYPE = New System.Windows.Forms.ComboBox()
        Me.CHK_Cut = New System.Windows.Forms.CheckBox()
        Me.CHK_IsFieldSurcharge = New System.Windows.Forms.CheckBox()
        Me.CBX_LOAD_TYPE = New System.Windows.Forms.ComboBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.GRB_Name = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PAN_WMATA = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_WMATA = New System.Windows.Forms.ComboBox()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GRB_Name.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PAN_WMATA.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(158, 19)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "from wall"
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(142, 19)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L1.TabIndex = 5
        Me.LAB_L1.Text = "ft"
        '
        'TXT_XkeepBack
        '
        Me.TXT_XkeepBack.Location = New System.Drawing.Point(86, 19)
        Me.TXT_XkeepBack.Name = "TXT_XkeepBack"
        Me.TXT_XkeepBack.Size = New System.Drawing.Size(48, 20)
        Me.TXT_XkeepBack.TabIndex = 4
        '
        'CHK_KeepFromWall
        '
        Me.CHK_KeepFromWall.Location = New System.Drawing.Point(6, 19)
        Me.CHK_KeepFromWall.Name = "CHK_KeepFromWall"
        Me.CHK_KeepFromWall.Size = New System.Drawing.Size(240, 18)
        Me.CHK_KeepFromWall.TabIndex = 0
        Me.CHK_KeepFromWall.Text = "Keep Load"
        '
        'LAB_S2
        '
        Me.LAB_S2.Location = New System.Drawing.Point(104, 43)
        Me.LAB_S2.Name = "LAB_S2"
        Me.LAB_S2.Size = New System.Drawing.Size(30, 16)
        Me.LAB_S2.TabIndex = 5
        Me.LAB_S2.Text = "ksf"
        Me.LAB_S2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(104, 19)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(30, 16)
        Me.LAB_S1.TabIndex = 4
        Me.LAB_S1.Text = "ksf"
        Me.LAB_S1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "qz1"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Pz
        '
        Me.TXT_Pz.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Pz.Location = New System.Drawing.Point(32, 43)
        Me.TXT_Pz.Name = "TXT_Pz"
        Me.TXT_Pz.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Pz.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "qx1"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Px
        '
        Me.TXT_Px.Location = New System.Drawing.Point(32, 19)
        Me.TXT_Px.Name = "TXT_Px"
        Me.TXT_Px.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Px.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Z1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Z
        '
        Me.TXT_Z.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Z.Location = New System.Drawing.Point(32, 40)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Z.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "X1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X
        '
        Me.TXT_X.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_X.Location = New System.Drawing.Point(32, 19)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(72, 20)
        Me.TXT_X.TabIndex = 0
        '
        'CHK_Active
        '
        Me.CHK_Active.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_Active.Location = New System.Drawing.Point(6, 14)
        Me.CHK_Active.Name = "CHK_Active"
        Me.CHK_Active.Size = New System.Drawing.Size(310, 18)
        Me.CHK_Active.TabIndex = 23
        Me.CHK_Active.Text = "Activate for this Stage"
        '
        'RB_PrestALL
        '
        Me.RB_PrestALL.Checked = True
        Me.RB_PrestALL.Location = New System.Drawing.Point(6, 19)
        Me.RB_PrestALL.Name = "RB_PrestALL"
        Me.RB_PrestALL.Size = New System.Drawing.Size(80, 18)
        Me.RB_PrestALL.TabIndex = 4
        Me.RB_PrestALL.TabStop = True
        Me.RB_PrestALL.Text = "All Stages"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.Location = New System.Drawing.Point(158, 35)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr2.TabIndex = 3
        '
        'TXT_Pr1
        '
        Me.TXT_Pr1.Enabled = False
        Me.TXT_Pr1.Location = New System.Drawing.Point(86, 35)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr1.TabIndex = 2
        Me.TXT_Pr1.Text = "0"
        '
        'RB_PrestThisStage
        '
        Me.RB_PrestThisStage.Location = New System.Drawing.Point(86, 18)
        Me.RB_PrestThisStage.Name = "RB_PrestThisStage"
        Me.RB_PrestThisStage.Size = New System.Drawing.Size(152, 18)
        Me.RB_PrestThisStage.TabIndex = 0
        Me.RB_PrestThisStage.Text = "This Stage Only"
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(6, 36)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(168, 18)
        Me.RB_PrestFromTo.TabIndex = 1
        Me.RB_PrestFromTo.Text = "From Stage                      to"
        '
        'CHK_Surface
        '
        Me.CHK_Surface.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Surface.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_Surface.Location = New System.Drawing.Point(3, 37)
        Me.CHK_Surface.Name = "CHK_Surface"
        Me.CHK_Surface.Size = New System.Drawing.Size(331, 18)
        Me.CHK_Surface.TabIndex = 30
        Me.CHK_Surface.Text = "Is Surface Load"
        '
        'LAB_S4
        '
        Me.LAB_S4.Location = New System.Drawing.Point(110, 42)
        Me.LAB_S4.Name = "LAB_S4"
        Me.LAB_S4.Size = New System.Drawing.Size(30, 16)
        Me.LAB_S4.TabIndex = 5
        Me.LAB_S4.Text = "ksf"
        Me.LAB_S4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_S3
        '
        Me.LAB_S3.Location = New System.Drawing.Point(110, 18)
        Me.LAB_S3.Name = "LAB_S3"
        Me.LAB_S3.Size = New System.Drawing.Size(30, 16)
        Me.LAB_S3.TabIndex = 4
        Me.LAB_S3.Text = "ksf"
        Me.LAB_S3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(14, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 16)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "qz2"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Pz2
        '
        Me.TXT_Pz2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Pz2.Location = New System.Drawing.Point(38, 42)
        Me.TXT_Pz2.Name = "TXT_Pz2"
        Me.TXT_Pz2.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Pz2.TabIndex = 2
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(14, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 16)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "qx2"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Px2
        '
        Me.TXT_Px2.Location = New System.Drawing.Point(38, 18)
        Me.TXT_Px2.Name = "TXT_Px2"
        Me.TXT_Px2.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Px2.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(14, 40)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 16)
        Me.Label11.TabIndex = 3
        Me.Label11.Text = "Z2"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Z2
        '
        Me.TXT_Z2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Z2.Location = New System.Drawing.Point(38, 40)
        Me.TXT_Z2.Name = "TXT_Z2"
        Me.TXT_Z2.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Z2.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(14, 16)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 16)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "X2"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X2
        '
        Me.TXT_X2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_X2.Location = New System.Drawing.Point(38, 16)
        Me.TXT_X2.Name = "TXT_X2"
        Me.TXT_X2.Size = New System.Drawing.Size(72, 20)
        Me.TXT_X2.TabIndex = 0
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'LAB_Windex
        '
        Me.LAB_Windex.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_Windex.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LAB_Windex.Location = New System.Drawing.Point(10, 3)
        Me.LAB_Windex.Name = "LAB_Windex"
        Me.LAB_Windex.Size = New System.Drawing.Size(129, 23)
        Me.LAB_Windex.TabIndex = 33
        Me.LAB_Windex.Text = "Wall Index: "
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.LAB_Windex)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 436)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(337, 32)
        Me.Panel1.TabIndex = 44
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.BTNCancel.Location = New System.Drawing.Point(246, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.BTNOk.Location = New System.Drawing.Point(166, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(4, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(159, 150)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1st Point"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TXT_Px)
        Me.GroupBox3.Controls.Add(Me.LAB_S2)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.LAB_S1)
        Me.GroupBox3.Controls.Add(Me.TXT_Pz)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 80)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(153, 67)
        Me.GroupBox3.TabIndex = 47
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Surcharge"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_X)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TXT_Z)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(153, 64)
        Me.GroupBox2.TabIndex = 46
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Coordinates"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.TXT_XkeepBack)
        Me.GroupBox4.Controls.Add(Me.LAB_L1)
        Me.GroupBox4.Controls.Add(Me.CHK_KeepFromWall)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(328, 269)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(322, 42)
        Me.GroupBox4.TabIndex = 46
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "4. Surcharge position relative to wall"
        Me.GroupBox4.Visible = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GroupBox6)
        Me.GroupBox5.Controls.Add(Me.GroupBox7)
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(166, 7)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(160, 150)
        Me.GroupBox5.TabIndex = 47
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "2nd Point"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.LAB_S4)
        Me.GroupBox6.Controls.Add(Me.TXT_Px2)
        Me.GroupBox6.Controls.Add(Me.Label10)
        Me.GroupBox6.Controls.Add(Me.TXT_Pz2)
        Me.GroupBox6.Controls.Add(Me.LAB_S3)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(3, 80)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(154, 67)
        Me.GroupBox6.TabIndex = 47
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Surcharge"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label11)
        Me.GroupBox7.Controls.Add(Me.TXT_X2)
        Me.GroupBox7.Controls.Add(Me.Label12)
        Me.GroupBox7.Controls.Add(Me.TXT_Z2)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox7.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(154, 64)
        Me.GroupBox7.TabIndex = 46
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Coordinates"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.TXT_Pr1)
        Me.GroupBox8.Controls.Add(Me.RB_PrestALL)
        Me.GroupBox8.Controls.Add(Me.RB_PrestThisStage)
        Me.GroupBox8.Controls.Add(Me.TXT_Pr2)
        Me.GroupBox8.Controls.Add(Me.RB_PrestFromTo)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox8.Location = New System.Drawing.Point(0, 342)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(337, 61)
        Me.GroupBox8.TabIndex = 48
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "4. Apply Load Magnitude Changes to Stages"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.PAN_WMATA)
        Me.GroupBox9.Controls.Add(Me.CBX_LOAD_CALC_TYPE)
        Me.GroupBox9.Controls.Add(Me.CHK_Cut)
        Me.GroupBox9.Controls.Add(Me.CHK_IsFieldSurcharge)
        Me.GroupBox9.Controls.Add(Me.CHK_Surface)
        Me.GroupBox9.Controls.Add(Me.CBX_LOAD_TYPE)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(0, 189)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(337, 153)
        Me.GroupBox9.TabIndex = 49
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "3. Surcharge Type"
        '
        'CBX_LOAD_CALC_TYPE
        '
        Me.CBX_LOAD_CALC_TYPE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_LOAD_CALC_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LOAD_CALC_TYPE.FormattingEnabled = True
        Me.CBX_LOAD_CALC_TYPE.Items.AddRange(New Object() {"Automatic load factor determination", "Load is unfavorable", "Load is favorable"})
        Me.CBX_LOAD_CALC_TYPE.Location = New System.Drawing.Point(3, 92)
        Me.CBX_LOAD_CALC_TYPE.Name = "CBX_LOAD_CALC_TYPE"
        Me.CBX_LOAD_CALC_TYPE.Size = New System.Drawing.Size(331, 21)
        Me.CBX_LOAD_CALC_TYPE.TabIndex = 43
        '
        'CHK_Cut
        '
        Me.CHK_Cut.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Cut.Location = New System.Drawing.Point(3, 72)
        Me.CHK_Cut.Name = "CHK_Cut"
        Me.CHK_Cut.Size = New System.Drawing.Size(331, 20)
        Me.CHK_Cut.TabIndex = 37
        Me.CHK_Cut.Text = "Cut off load above Z1, Z2"
        '
        'CHK_IsFieldSurcharge
        '
        Me.CHK_IsFieldSurcharge.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_IsFieldSurcharge.Enabled = False
        Me.CHK_IsFieldSurcharge.Location = New System.Drawing.Point(3, 55)
        Me.CHK_IsFieldSurcharge.Name = "CHK_IsFieldSurcharge"
        Me.CHK_IsFieldSurcharge.Size = New System.Drawing.Size(331, 17)
        Me.CHK_IsFieldSurcharge.TabIndex = 36
        Me.CHK_IsFieldSurcharge.Text = "Treat as field surcharge"
        '
        'CBX_LOAD_TYPE
        '
        Me.CBX_LOAD_TYPE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_LOAD_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LOAD_TYPE.FormattingEnabled = True
        Me.CBX_LOAD_TYPE.Items.AddRange(New Object() {"Default program selections", "Boussinesq (flexible walls, x m loads)", "Terzaghi (considers rigid walls and Hwall)", "DB33/T1008-2014 (use m=2 for rigid walls)"})
        Me.CBX_LOAD_TYPE.Location = New System.Drawing.Point(3, 16)
        Me.CBX_LOAD_TYPE.Name = "CBX_LOAD_TYPE"
        Me.CBX_LOAD_TYPE.Size = New System.Drawing.Size(331, 21)
        Me.CBX_LOAD_TYPE.TabIndex = 42
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.CHK_Active)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox10.Location = New System.Drawing.Point(0, 403)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(337, 33)
        Me.GroupBox10.TabIndex = 50
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "5. Activate/Deactivate Surcharge"
        '
        'GRB_Name
        '
        Me.GRB_Name.Controls.Add(Me.TXT_Name)
        Me.GRB_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Name.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Name.Location = New System.Drawing.Point(0, 0)
        Me.GRB_Name.Name = "GRB_Name"
        Me.GRB_Name.Size = New System.Drawing.Size(337, 33)
        Me.GRB_Name.TabIndex = 51
        Me.GRB_Name.TabStop = False
        Me.GRB_Name.Text = "Surcharge name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(331, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GroupBox5)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 33)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(337, 156)
        Me.Panel2.TabIndex = 52
        '
        'PAN_WMATA
        '
        Me.PAN_WMATA.Controls.Add(Me.CBX_WMATA)
        Me.PAN_WMATA.Controls.Add(Me.Label6)
        Me.PAN_WMATA.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_WMATA.Location = New System.Drawing.Point(3, 117)
        Me.PAN_WMATA.Name = "PAN_WMATA"
        Me.PAN_WMATA.Size = New System.Drawing.Size(331, 33)
        Me.PAN_WMATA.TabIndex = 44
        Me.PAN_WMATA.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(9, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(119, 16)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "WMATA method"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_WMATA
        '
        Me.CBX_WMATA.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WMATA.FormattingEnabled = True
        Me.CBX_WMATA.Items.AddRange(New Object() {"Individual footing point load", "Continous footing as line load parallel", "Aerial load", "Footing as line load perpendicular"})
        Me.CBX_WMATA.Location = New System.Drawing.Point(134, 6)
        Me.CBX_WMATA.Name = "CBX_WMATA"
        Me.CBX_WMATA.Size = New System.Drawing.Size(183, 21)
        Me.CBX_WMATA.TabIndex = 5
        '
        'FRM_EditSurfaceLoad
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(337, 468)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GRB_Name)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_EditSurfaceLoad"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Distributed Load"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GRB_Name.ResumeLayout(False)
        Me.GRB_Name.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.PAN_WMATA.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_IsFieldSurcharge As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Cut As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_Name As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents CBX_LOAD_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_LOAD_CALC_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_WMATA As System.Windows.Forms.Panel
    Friend WithEvents CBX_WMATA As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
End Class
End Namespace
