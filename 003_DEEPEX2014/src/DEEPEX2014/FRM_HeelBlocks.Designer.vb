Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_HeelBlocks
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
        Me.formFrameSkinner = New Elegant.Ui.FormFrameSkinner()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GRB_Name = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.CHK_IsLeft = New Elegant.Ui.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CHK_Active = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.GRB_NotContinuous = New System.Windows.Forms.GroupBox()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_S = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_L = New System.Windows.Forms.TextBox()
        Me.TXT_H = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CHK_IsContinous = New Elegant.Ui.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Bbot = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Btop = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Panel_3D = New System.Windows.Forms.Panel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_3D = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Cadh = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_DFRP = New System.Windows.Forms.TextBox()
        Me.TabControl1 = New Elegant.Ui.TabControl()
        Me.TabPage1 = New Elegant.Ui.TabPage()
        Me.TabPage2 = New Elegant.Ui.TabPage()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.LAB_CALC = New Elegant.Ui.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.LAB_FS_PASS = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LAB_FS_ACT = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.LAB_F14 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.LAB_FwaterBot = New System.Windows.Forms.Label()
        Me.LAB_F13 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.LAB_Wnet = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.LAB_F12 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.LAB_TBaseDES = New System.Windows.Forms.Label()
        Me.LAB_F11 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LAB_tBase = New System.Windows.Forms.Label()
        Me.GRB_NetLoadLeft = New System.Windows.Forms.GroupBox()
        Me.LAB_F10 = New System.Windows.Forms.Label()
        Me.LAB_F9 = New System.Windows.Forms.Label()
        Me.LAB_F8 = New System.Windows.Forms.Label()
        Me.LAB_F7 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LAB_RpassL_DES = New System.Windows.Forms.Label()
        Me.LAB_RactR_DES = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LAB_RactR = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LAB_RpassL = New System.Windows.Forms.Label()
        Me.GRB_LoadToRight = New System.Windows.Forms.GroupBox()
        Me.LAB_F6 = New System.Windows.Forms.Label()
        Me.LAB_F5 = New System.Windows.Forms.Label()
        Me.LAB_F4 = New System.Windows.Forms.Label()
        Me.LAB_F3 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LAB_RpassR_DES = New System.Windows.Forms.Label()
        Me.LAB_RactL_DES = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_RpassR = New System.Windows.Forms.Label()
        Me.LAB_RactL = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LAB_F2 = New System.Windows.Forms.Label()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_FXact = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LAB_RATX = New System.Windows.Forms.Label()
        Me.LAB_FZ = New System.Windows.Forms.Label()
        Me.TabPage3 = New Elegant.Ui.TabPage()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1.SuspendLayout()
        Me.GRB_Name.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRB_NotContinuous.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel_3D.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GRB_NetLoadLeft.SuspendLayout()
        Me.GRB_LoadToRight.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'formFrameSkinner
        '
        Me.formFrameSkinner.Form = Me
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Id = "b2543c4c-0107-4ebf-abbf-c2d687e6ab25"
        Me.Panel1.Location = New System.Drawing.Point(0, 363)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(479, 30)
        Me.Panel1.TabIndex = 45
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "b50a8b89-b539-4c0c-8723-6a542aeed072"
        Me.BTNCancel.Location = New System.Drawing.Point(396, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "003885ee-0de7-4827-a261-33c65ac6af2c"
        Me.BTNOk.Location = New System.Drawing.Point(332, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GRB_Name
        '
        Me.GRB_Name.BackColor = System.Drawing.Color.Transparent
        Me.GRB_Name.Controls.Add(Me.TXT_Name)
        Me.GRB_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Name.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Name.Location = New System.Drawing.Point(0, 0)
        Me.GRB_Name.Name = "GRB_Name"
        Me.GRB_Name.Size = New System.Drawing.Size(477, 38)
        Me.GRB_Name.TabIndex = 53
        Me.GRB_Name.TabStop = False
        Me.GRB_Name.Text = "Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(471, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.LAB_L2)
        Me.GroupBox1.Controls.Add(Me.LAB_L1)
        Me.GroupBox1.Controls.Add(Me.CHK_IsLeft)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TXT_X)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TXT_Z)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 38)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(477, 46)
        Me.GroupBox1.TabIndex = 54
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Coordinates"
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(252, 23)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L2.TabIndex = 6
        Me.LAB_L2.Text = "ft"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(100, 23)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L1.TabIndex = 5
        Me.LAB_L1.Text = "ft"
        '
        'CHK_IsLeft
        '
        Me.CHK_IsLeft.Id = "9e589af2-b829-4f46-97c6-02adc078d065"
        Me.CHK_IsLeft.Location = New System.Drawing.Point(290, 15)
        Me.CHK_IsLeft.Name = "CHK_IsLeft"
        Me.CHK_IsLeft.Size = New System.Drawing.Size(159, 27)
        Me.CHK_IsLeft.TabIndex = 4
        Me.CHK_IsLeft.Text = "Passive on the left side"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(160, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Z"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X
        '
        Me.TXT_X.Location = New System.Drawing.Point(25, 19)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(72, 20)
        Me.TXT_X.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "X"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Z
        '
        Me.TXT_Z.Location = New System.Drawing.Point(176, 19)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Z.TabIndex = 2
        '
        'GroupBox6
        '
        Me.GroupBox6.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox6.Controls.Add(Me.CHK_Active)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(0, 301)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(477, 36)
        Me.GroupBox6.TabIndex = 55
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "4. Activate/Deactivate"
        '
        'CHK_Active
        '
        Me.CHK_Active.Location = New System.Drawing.Point(8, 15)
        Me.CHK_Active.Name = "CHK_Active"
        Me.CHK_Active.Size = New System.Drawing.Size(223, 18)
        Me.CHK_Active.TabIndex = 0
        Me.CHK_Active.Text = "Activate for this Stage"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox2.Controls.Add(Me.LAB_L6)
        Me.GroupBox2.Controls.Add(Me.LAB_L4)
        Me.GroupBox2.Controls.Add(Me.LAB_L3)
        Me.GroupBox2.Controls.Add(Me.GRB_NotContinuous)
        Me.GroupBox2.Controls.Add(Me.TXT_H)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.CHK_IsContinous)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TXT_Bbot)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.TXT_Btop)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 84)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(477, 137)
        Me.GroupBox2.TabIndex = 56
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Dimensions"
        '
        'LAB_L6
        '
        Me.LAB_L6.AutoSize = True
        Me.LAB_L6.Location = New System.Drawing.Point(433, 21)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L6.TabIndex = 10
        Me.LAB_L6.Text = "ft"
        '
        'LAB_L4
        '
        Me.LAB_L4.AutoSize = True
        Me.LAB_L4.Location = New System.Drawing.Point(252, 45)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L4.TabIndex = 9
        Me.LAB_L4.Text = "ft"
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(252, 20)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L3.TabIndex = 8
        Me.LAB_L3.Text = "ft"
        '
        'GRB_NotContinuous
        '
        Me.GRB_NotContinuous.Controls.Add(Me.LAB_L8)
        Me.GRB_NotContinuous.Controls.Add(Me.LAB_L5)
        Me.GRB_NotContinuous.Controls.Add(Me.Label7)
        Me.GRB_NotContinuous.Controls.Add(Me.TXT_S)
        Me.GRB_NotContinuous.Controls.Add(Me.Label6)
        Me.GRB_NotContinuous.Controls.Add(Me.TXT_L)
        Me.GRB_NotContinuous.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_NotContinuous.Location = New System.Drawing.Point(3, 88)
        Me.GRB_NotContinuous.Name = "GRB_NotContinuous"
        Me.GRB_NotContinuous.Size = New System.Drawing.Size(471, 46)
        Me.GRB_NotContinuous.TabIndex = 7
        Me.GRB_NotContinuous.TabStop = False
        Me.GRB_NotContinuous.Text = "Length dimensions and options"
        '
        'LAB_L8
        '
        Me.LAB_L8.AutoSize = True
        Me.LAB_L8.Location = New System.Drawing.Point(433, 24)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L8.TabIndex = 11
        Me.LAB_L8.Text = "ft"
        '
        'LAB_L5
        '
        Me.LAB_L5.AutoSize = True
        Me.LAB_L5.Location = New System.Drawing.Point(249, 23)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(13, 13)
        Me.LAB_L5.TabIndex = 10
        Me.LAB_L5.Text = "ft"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(37, 21)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(135, 16)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Horizontal spacing S"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_S
        '
        Me.TXT_S.Location = New System.Drawing.Point(173, 19)
        Me.TXT_S.Name = "TXT_S"
        Me.TXT_S.Size = New System.Drawing.Size(72, 20)
        Me.TXT_S.TabIndex = 6
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(298, 21)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(73, 18)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Length L"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_L
        '
        Me.TXT_L.Location = New System.Drawing.Point(372, 19)
        Me.TXT_L.Name = "TXT_L"
        Me.TXT_L.Size = New System.Drawing.Size(56, 20)
        Me.TXT_L.TabIndex = 4
        '
        'TXT_H
        '
        Me.TXT_H.Location = New System.Drawing.Point(375, 17)
        Me.TXT_H.Name = "TXT_H"
        Me.TXT_H.Size = New System.Drawing.Size(56, 20)
        Me.TXT_H.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(263, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(111, 20)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Height H"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_IsContinous
        '
        Me.CHK_IsContinous.Id = "464bc600-0ab6-4af1-b3c1-f56bb9acc95a"
        Me.CHK_IsContinous.Location = New System.Drawing.Point(25, 66)
        Me.CHK_IsContinous.Name = "CHK_IsContinous"
        Me.CHK_IsContinous.Size = New System.Drawing.Size(341, 18)
        Me.CHK_IsContinous.TabIndex = 4
        Me.CHK_IsContinous.Text = "Heelblock is continuous"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(40, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(135, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Top width"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Bbot
        '
        Me.TXT_Bbot.Location = New System.Drawing.Point(176, 41)
        Me.TXT_Bbot.Name = "TXT_Bbot"
        Me.TXT_Bbot.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Bbot.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(5, 41)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(170, 20)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Bottom width"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Btop
        '
        Me.TXT_Btop.Location = New System.Drawing.Point(176, 15)
        Me.TXT_Btop.Name = "TXT_Btop"
        Me.TXT_Btop.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Btop.TabIndex = 2
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox3.Controls.Add(Me.Label29)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Controls.Add(Me.Panel_3D)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.TXT_Cadh)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.TXT_DFRP)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 221)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(477, 80)
        Me.GroupBox3.TabIndex = 57
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "3. Analysis options"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(251, 49)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(40, 13)
        Me.Label29.TabIndex = 12
        Me.Label29.Text = "(0 to 1)"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(251, 23)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(40, 13)
        Me.Label27.TabIndex = 11
        Me.Label27.Text = "(0 to 1)"
        '
        'Panel_3D
        '
        Me.Panel_3D.Controls.Add(Me.Label31)
        Me.Panel_3D.Controls.Add(Me.Label30)
        Me.Panel_3D.Controls.Add(Me.Label10)
        Me.Panel_3D.Controls.Add(Me.TXT_3D)
        Me.Panel_3D.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel_3D.Location = New System.Drawing.Point(304, 16)
        Me.Panel_3D.Name = "Panel_3D"
        Me.Panel_3D.Size = New System.Drawing.Size(170, 61)
        Me.Panel_3D.TabIndex = 8
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(31, 24)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(36, 16)
        Me.Label31.TabIndex = 12
        Me.Label31.Text = "m3"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(10, 41)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(135, 18)
        Me.Label30.TabIndex = 8
        Me.Label30.Text = "Spass= 2 m3 H + L <= S"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(27, 4)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(135, 18)
        Me.Label10.TabIndex = 7
        Me.Label10.Text = "3D Wedge effect"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TXT_3D
        '
        Me.TXT_3D.Location = New System.Drawing.Point(71, 22)
        Me.TXT_3D.Name = "TXT_3D"
        Me.TXT_3D.Size = New System.Drawing.Size(49, 20)
        Me.TXT_3D.TabIndex = 6
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(40, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(135, 16)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Base-soil friction ratio"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Cadh
        '
        Me.TXT_Cadh.Location = New System.Drawing.Point(176, 45)
        Me.TXT_Cadh.Name = "TXT_Cadh"
        Me.TXT_Cadh.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Cadh.TabIndex = 4
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(5, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(170, 20)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Base adhesion ratio"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DFRP
        '
        Me.TXT_DFRP.Location = New System.Drawing.Point(176, 19)
        Me.TXT_DFRP.Name = "TXT_DFRP"
        Me.TXT_DFRP.Size = New System.Drawing.Size(72, 20)
        Me.TXT_DFRP.TabIndex = 6
        '
        'TabControl1
        '
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Id = "14506f2a-3ed9-43d3-9e29-353e62ba002d"
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedTabPage = Me.TabPage1
        Me.TabControl1.Size = New System.Drawing.Size(479, 363)
        Me.TabControl1.TabIndex = 58
        Me.TabControl1.TabPages.AddRange(New Elegant.Ui.TabPage() {Me.TabPage1, Me.TabPage2, Me.TabPage3})
        Me.TabControl1.Text = "TabControl1"
        '
        'TabPage1
        '
        Me.TabPage1.ActiveControl = Nothing
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GRB_Name)
        Me.TabPage1.Id = "20dba55a-e486-42eb-92d6-995cd518285d"
        Me.TabPage1.KeyTip = Nothing
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(477, 342)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Input"
        '
        'TabPage2
        '
        Me.TabPage2.ActiveControl = Nothing
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.GroupBox8)
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.Controls.Add(Me.GroupBox5)
        Me.TabPage2.Controls.Add(Me.GRB_NetLoadLeft)
        Me.TabPage2.Controls.Add(Me.GRB_LoadToRight)
        Me.TabPage2.Controls.Add(Me.GroupBox4)
        Me.TabPage2.Id = "ba59b399-61ab-418c-94d8-13cc0b14dd40"
        Me.TabPage2.KeyTip = Nothing
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(477, 342)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Results"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.LAB_CALC)
        Me.GroupBox8.Controls.Add(Me.Panel2)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox8.Location = New System.Drawing.Point(0, 281)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(477, 61)
        Me.GroupBox8.TabIndex = 59
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Calculations"
        '
        'LAB_CALC
        '
        Me.LAB_CALC.AutoSize = False
        Me.LAB_CALC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LAB_CALC.Id = "dc22a8a8-25e8-46be-892b-b1cee5c03f2c"
        Me.LAB_CALC.Location = New System.Drawing.Point(3, 40)
        Me.LAB_CALC.Name = "LAB_CALC"
        Me.LAB_CALC.Size = New System.Drawing.Size(471, 18)
        Me.LAB_CALC.TabIndex = 0
        Me.LAB_CALC.Text = "Calculation equations"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label25)
        Me.Panel2.Controls.Add(Me.LAB_FS_PASS)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.LAB_FS_ACT)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(471, 24)
        Me.Panel2.TabIndex = 1
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Location = New System.Drawing.Point(253, 3)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(81, 13)
        Me.Label25.TabIndex = 72
        Me.Label25.Text = "FS_pass= "
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FS_PASS
        '
        Me.LAB_FS_PASS.BackColor = System.Drawing.Color.Transparent
        Me.LAB_FS_PASS.Location = New System.Drawing.Point(347, 3)
        Me.LAB_FS_PASS.Name = "LAB_FS_PASS"
        Me.LAB_FS_PASS.Size = New System.Drawing.Size(45, 13)
        Me.LAB_FS_PASS.TabIndex = 73
        Me.LAB_FS_PASS.Text = "FXact"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Location = New System.Drawing.Point(41, 4)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(81, 13)
        Me.Label20.TabIndex = 70
        Me.Label20.Text = "FS_act= "
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FS_ACT
        '
        Me.LAB_FS_ACT.BackColor = System.Drawing.Color.Transparent
        Me.LAB_FS_ACT.Location = New System.Drawing.Point(135, 4)
        Me.LAB_FS_ACT.Name = "LAB_FS_ACT"
        Me.LAB_FS_ACT.Size = New System.Drawing.Size(45, 13)
        Me.LAB_FS_ACT.TabIndex = 71
        Me.LAB_FS_ACT.Text = "FXact"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.LAB_F14)
        Me.GroupBox7.Controls.Add(Me.Label24)
        Me.GroupBox7.Controls.Add(Me.LAB_FwaterBot)
        Me.GroupBox7.Controls.Add(Me.LAB_F13)
        Me.GroupBox7.Controls.Add(Me.Label28)
        Me.GroupBox7.Controls.Add(Me.LAB_Wnet)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.Location = New System.Drawing.Point(0, 229)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(477, 52)
        Me.GroupBox7.TabIndex = 60
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Self weight and water force"
        '
        'LAB_F14
        '
        Me.LAB_F14.AutoSize = True
        Me.LAB_F14.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F14.Location = New System.Drawing.Point(397, 34)
        Me.LAB_F14.Name = "LAB_F14"
        Me.LAB_F14.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F14.TabIndex = 81
        Me.LAB_F14.Text = "kip"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(25, 33)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(317, 14)
        Me.Label24.TabIndex = 79
        Me.Label24.Text = "Bottom water force Fwater.BOT=" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " "
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FwaterBot
        '
        Me.LAB_FwaterBot.AutoSize = True
        Me.LAB_FwaterBot.BackColor = System.Drawing.Color.Transparent
        Me.LAB_FwaterBot.Location = New System.Drawing.Point(348, 34)
        Me.LAB_FwaterBot.Name = "LAB_FwaterBot"
        Me.LAB_FwaterBot.Size = New System.Drawing.Size(35, 13)
        Me.LAB_FwaterBot.TabIndex = 80
        Me.LAB_FwaterBot.Text = "FZact"
        '
        'LAB_F13
        '
        Me.LAB_F13.AutoSize = True
        Me.LAB_F13.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F13.Location = New System.Drawing.Point(397, 14)
        Me.LAB_F13.Name = "LAB_F13"
        Me.LAB_F13.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F13.TabIndex = 78
        Me.LAB_F13.Text = "kip"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Location = New System.Drawing.Point(25, 13)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(317, 14)
        Me.Label28.TabIndex = 76
        Me.Label28.Text = "Selft weight -bottom water force Wnet= " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Wnet
        '
        Me.LAB_Wnet.AutoSize = True
        Me.LAB_Wnet.BackColor = System.Drawing.Color.Transparent
        Me.LAB_Wnet.Location = New System.Drawing.Point(348, 14)
        Me.LAB_Wnet.Name = "LAB_Wnet"
        Me.LAB_Wnet.Size = New System.Drawing.Size(35, 13)
        Me.LAB_Wnet.TabIndex = 77
        Me.LAB_Wnet.Text = "FZact"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.LAB_F12)
        Me.GroupBox5.Controls.Add(Me.Label26)
        Me.GroupBox5.Controls.Add(Me.LAB_TBaseDES)
        Me.GroupBox5.Controls.Add(Me.LAB_F11)
        Me.GroupBox5.Controls.Add(Me.Label21)
        Me.GroupBox5.Controls.Add(Me.LAB_tBase)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(0, 177)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(477, 52)
        Me.GroupBox5.TabIndex = 59
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Base shear resistance"
        '
        'LAB_F12
        '
        Me.LAB_F12.AutoSize = True
        Me.LAB_F12.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F12.Location = New System.Drawing.Point(394, 34)
        Me.LAB_F12.Name = "LAB_F12"
        Me.LAB_F12.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F12.TabIndex = 81
        Me.LAB_F12.Text = "kip"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(25, 33)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(317, 14)
        Me.Label26.TabIndex = 79
        Me.Label26.Text = "Design base shear resistance force tBase.DES= "
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_TBaseDES
        '
        Me.LAB_TBaseDES.AutoSize = True
        Me.LAB_TBaseDES.BackColor = System.Drawing.Color.Transparent
        Me.LAB_TBaseDES.Location = New System.Drawing.Point(348, 34)
        Me.LAB_TBaseDES.Name = "LAB_TBaseDES"
        Me.LAB_TBaseDES.Size = New System.Drawing.Size(35, 13)
        Me.LAB_TBaseDES.TabIndex = 80
        Me.LAB_TBaseDES.Text = "FZact"
        '
        'LAB_F11
        '
        Me.LAB_F11.AutoSize = True
        Me.LAB_F11.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F11.Location = New System.Drawing.Point(394, 14)
        Me.LAB_F11.Name = "LAB_F11"
        Me.LAB_F11.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F11.TabIndex = 78
        Me.LAB_F11.Text = "kip"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Location = New System.Drawing.Point(25, 13)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(317, 14)
        Me.Label21.TabIndex = 76
        Me.Label21.Text = "Available base shear resistance force tBase= "
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_tBase
        '
        Me.LAB_tBase.AutoSize = True
        Me.LAB_tBase.BackColor = System.Drawing.Color.Transparent
        Me.LAB_tBase.Location = New System.Drawing.Point(348, 14)
        Me.LAB_tBase.Name = "LAB_tBase"
        Me.LAB_tBase.Size = New System.Drawing.Size(35, 13)
        Me.LAB_tBase.TabIndex = 77
        Me.LAB_tBase.Text = "FZact"
        '
        'GRB_NetLoadLeft
        '
        Me.GRB_NetLoadLeft.BackColor = System.Drawing.Color.Transparent
        Me.GRB_NetLoadLeft.Controls.Add(Me.LAB_F10)
        Me.GRB_NetLoadLeft.Controls.Add(Me.LAB_F9)
        Me.GRB_NetLoadLeft.Controls.Add(Me.LAB_F8)
        Me.GRB_NetLoadLeft.Controls.Add(Me.LAB_F7)
        Me.GRB_NetLoadLeft.Controls.Add(Me.Label22)
        Me.GRB_NetLoadLeft.Controls.Add(Me.Label23)
        Me.GRB_NetLoadLeft.Controls.Add(Me.LAB_RpassL_DES)
        Me.GRB_NetLoadLeft.Controls.Add(Me.LAB_RactR_DES)
        Me.GRB_NetLoadLeft.Controls.Add(Me.Label14)
        Me.GRB_NetLoadLeft.Controls.Add(Me.LAB_RactR)
        Me.GRB_NetLoadLeft.Controls.Add(Me.Label17)
        Me.GRB_NetLoadLeft.Controls.Add(Me.LAB_RpassL)
        Me.GRB_NetLoadLeft.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_NetLoadLeft.Location = New System.Drawing.Point(0, 125)
        Me.GRB_NetLoadLeft.Name = "GRB_NetLoadLeft"
        Me.GRB_NetLoadLeft.Size = New System.Drawing.Size(477, 52)
        Me.GRB_NetLoadLeft.TabIndex = 59
        Me.GRB_NetLoadLeft.TabStop = False
        Me.GRB_NetLoadLeft.Text = "Net loading to the left"
        Me.GRB_NetLoadLeft.Visible = False
        '
        'LAB_F10
        '
        Me.LAB_F10.AutoSize = True
        Me.LAB_F10.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F10.Location = New System.Drawing.Point(393, 33)
        Me.LAB_F10.Name = "LAB_F10"
        Me.LAB_F10.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F10.TabIndex = 83
        Me.LAB_F10.Text = "kip"
        '
        'LAB_F9
        '
        Me.LAB_F9.AutoSize = True
        Me.LAB_F9.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F9.Location = New System.Drawing.Point(392, 14)
        Me.LAB_F9.Name = "LAB_F9"
        Me.LAB_F9.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F9.TabIndex = 82
        Me.LAB_F9.Text = "kip"
        '
        'LAB_F8
        '
        Me.LAB_F8.AutoSize = True
        Me.LAB_F8.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F8.Location = New System.Drawing.Point(187, 33)
        Me.LAB_F8.Name = "LAB_F8"
        Me.LAB_F8.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F8.TabIndex = 81
        Me.LAB_F8.Text = "kip"
        '
        'LAB_F7
        '
        Me.LAB_F7.AutoSize = True
        Me.LAB_F7.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F7.Location = New System.Drawing.Point(187, 14)
        Me.LAB_F7.Name = "LAB_F7"
        Me.LAB_F7.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F7.TabIndex = 80
        Me.LAB_F7.Text = "kip"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(220, 31)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(118, 14)
        Me.Label22.TabIndex = 76
        Me.Label22.Text = "RactR.Design= "
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(6, 32)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(119, 13)
        Me.Label23.TabIndex = 74
        Me.Label23.Text = "RpassL.Design="
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_RpassL_DES
        '
        Me.LAB_RpassL_DES.BackColor = System.Drawing.Color.Transparent
        Me.LAB_RpassL_DES.Location = New System.Drawing.Point(142, 32)
        Me.LAB_RpassL_DES.Name = "LAB_RpassL_DES"
        Me.LAB_RpassL_DES.Size = New System.Drawing.Size(45, 13)
        Me.LAB_RpassL_DES.TabIndex = 75
        Me.LAB_RpassL_DES.Text = "FZact"
        '
        'LAB_RactR_DES
        '
        Me.LAB_RactR_DES.BackColor = System.Drawing.Color.Transparent
        Me.LAB_RactR_DES.Location = New System.Drawing.Point(350, 33)
        Me.LAB_RactR_DES.Name = "LAB_RactR_DES"
        Me.LAB_RactR_DES.Size = New System.Drawing.Size(45, 13)
        Me.LAB_RactR_DES.TabIndex = 77
        Me.LAB_RactR_DES.Text = "FXact"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(25, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(102, 13)
        Me.Label14.TabIndex = 63
        Me.Label14.Text = "RpassL= "
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_RactR
        '
        Me.LAB_RactR.BackColor = System.Drawing.Color.Transparent
        Me.LAB_RactR.Location = New System.Drawing.Point(349, 15)
        Me.LAB_RactR.Name = "LAB_RactR"
        Me.LAB_RactR.Size = New System.Drawing.Size(45, 13)
        Me.LAB_RactR.TabIndex = 71
        Me.LAB_RactR.Text = "FZact"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(233, 15)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(102, 13)
        Me.Label17.TabIndex = 70
        Me.Label17.Text = "RactR.ULT="
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LAB_RpassL
        '
        Me.LAB_RpassL.BackColor = System.Drawing.Color.Transparent
        Me.LAB_RpassL.Location = New System.Drawing.Point(142, 15)
        Me.LAB_RpassL.Name = "LAB_RpassL"
        Me.LAB_RpassL.Size = New System.Drawing.Size(45, 13)
        Me.LAB_RpassL.TabIndex = 64
        Me.LAB_RpassL.Text = "FXact"
        '
        'GRB_LoadToRight
        '
        Me.GRB_LoadToRight.Controls.Add(Me.LAB_F6)
        Me.GRB_LoadToRight.Controls.Add(Me.LAB_F5)
        Me.GRB_LoadToRight.Controls.Add(Me.LAB_F4)
        Me.GRB_LoadToRight.Controls.Add(Me.LAB_F3)
        Me.GRB_LoadToRight.Controls.Add(Me.Label18)
        Me.GRB_LoadToRight.Controls.Add(Me.Label19)
        Me.GRB_LoadToRight.Controls.Add(Me.LAB_RpassR_DES)
        Me.GRB_LoadToRight.Controls.Add(Me.LAB_RactL_DES)
        Me.GRB_LoadToRight.Controls.Add(Me.Label16)
        Me.GRB_LoadToRight.Controls.Add(Me.Label15)
        Me.GRB_LoadToRight.Controls.Add(Me.LAB_RpassR)
        Me.GRB_LoadToRight.Controls.Add(Me.LAB_RactL)
        Me.GRB_LoadToRight.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_LoadToRight.Location = New System.Drawing.Point(0, 73)
        Me.GRB_LoadToRight.Name = "GRB_LoadToRight"
        Me.GRB_LoadToRight.Size = New System.Drawing.Size(477, 52)
        Me.GRB_LoadToRight.TabIndex = 59
        Me.GRB_LoadToRight.TabStop = False
        Me.GRB_LoadToRight.Text = "Net loading to the right"
        Me.GRB_LoadToRight.Visible = False
        '
        'LAB_F6
        '
        Me.LAB_F6.AutoSize = True
        Me.LAB_F6.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F6.Location = New System.Drawing.Point(392, 35)
        Me.LAB_F6.Name = "LAB_F6"
        Me.LAB_F6.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F6.TabIndex = 79
        Me.LAB_F6.Text = "kip"
        '
        'LAB_F5
        '
        Me.LAB_F5.AutoSize = True
        Me.LAB_F5.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F5.Location = New System.Drawing.Point(392, 16)
        Me.LAB_F5.Name = "LAB_F5"
        Me.LAB_F5.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F5.TabIndex = 78
        Me.LAB_F5.Text = "kip"
        '
        'LAB_F4
        '
        Me.LAB_F4.AutoSize = True
        Me.LAB_F4.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F4.Location = New System.Drawing.Point(187, 35)
        Me.LAB_F4.Name = "LAB_F4"
        Me.LAB_F4.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F4.TabIndex = 77
        Me.LAB_F4.Text = "kip"
        '
        'LAB_F3
        '
        Me.LAB_F3.AutoSize = True
        Me.LAB_F3.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F3.Location = New System.Drawing.Point(187, 16)
        Me.LAB_F3.Name = "LAB_F3"
        Me.LAB_F3.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F3.TabIndex = 76
        Me.LAB_F3.Text = "kip"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(11, 35)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(118, 14)
        Me.Label18.TabIndex = 72
        Me.Label18.Text = "RactL.Design= "
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(237, 35)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(105, 13)
        Me.Label19.TabIndex = 70
        Me.Label19.Text = "RpassR.Design="
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_RpassR_DES
        '
        Me.LAB_RpassR_DES.BackColor = System.Drawing.Color.Transparent
        Me.LAB_RpassR_DES.Location = New System.Drawing.Point(349, 35)
        Me.LAB_RpassR_DES.Name = "LAB_RpassR_DES"
        Me.LAB_RpassR_DES.Size = New System.Drawing.Size(45, 13)
        Me.LAB_RpassR_DES.TabIndex = 71
        Me.LAB_RpassR_DES.Text = "FZact"
        '
        'LAB_RactL_DES
        '
        Me.LAB_RactL_DES.BackColor = System.Drawing.Color.Transparent
        Me.LAB_RactL_DES.Location = New System.Drawing.Point(142, 35)
        Me.LAB_RactL_DES.Name = "LAB_RactL_DES"
        Me.LAB_RactL_DES.Size = New System.Drawing.Size(45, 13)
        Me.LAB_RactL_DES.TabIndex = 73
        Me.LAB_RactL_DES.Text = "FXact"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Location = New System.Drawing.Point(48, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(81, 13)
        Me.Label16.TabIndex = 68
        Me.Label16.Text = "RactL= "
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(263, 17)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(79, 13)
        Me.Label15.TabIndex = 65
        Me.Label15.Text = "RpassR.ULT="
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_RpassR
        '
        Me.LAB_RpassR.BackColor = System.Drawing.Color.Transparent
        Me.LAB_RpassR.Location = New System.Drawing.Point(349, 17)
        Me.LAB_RpassR.Name = "LAB_RpassR"
        Me.LAB_RpassR.Size = New System.Drawing.Size(45, 13)
        Me.LAB_RpassR.TabIndex = 66
        Me.LAB_RpassR.Text = "FZact"
        '
        'LAB_RactL
        '
        Me.LAB_RactL.BackColor = System.Drawing.Color.Transparent
        Me.LAB_RactL.Location = New System.Drawing.Point(142, 17)
        Me.LAB_RactL.Name = "LAB_RactL"
        Me.LAB_RactL.Size = New System.Drawing.Size(45, 13)
        Me.LAB_RactL.TabIndex = 69
        Me.LAB_RactL.Text = "FXact"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LAB_F2)
        Me.GroupBox4.Controls.Add(Me.LAB_F1)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.LAB_FXact)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Controls.Add(Me.LAB_RATX)
        Me.GroupBox4.Controls.Add(Me.LAB_FZ)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(477, 73)
        Me.GroupBox4.TabIndex = 59
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Net force results"
        '
        'LAB_F2
        '
        Me.LAB_F2.AutoSize = True
        Me.LAB_F2.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F2.Location = New System.Drawing.Point(391, 35)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F2.TabIndex = 75
        Me.LAB_F2.Text = "kip"
        '
        'LAB_F1
        '
        Me.LAB_F1.AutoSize = True
        Me.LAB_F1.BackColor = System.Drawing.Color.Transparent
        Me.LAB_F1.Location = New System.Drawing.Point(391, 16)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(21, 13)
        Me.LAB_F1.TabIndex = 74
        Me.LAB_F1.Text = "kip"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Location = New System.Drawing.Point(25, 15)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(308, 14)
        Me.Label11.TabIndex = 67
        Me.Label11.Text = "External horizontal raker force FX="
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FXact
        '
        Me.LAB_FXact.AutoSize = True
        Me.LAB_FXact.BackColor = System.Drawing.Color.Transparent
        Me.LAB_FXact.Location = New System.Drawing.Point(339, 15)
        Me.LAB_FXact.Name = "LAB_FXact"
        Me.LAB_FXact.Size = New System.Drawing.Size(35, 13)
        Me.LAB_FXact.TabIndex = 60
        Me.LAB_FXact.Text = "FXact"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Location = New System.Drawing.Point(25, 34)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(308, 14)
        Me.Label13.TabIndex = 61
        Me.Label13.Text = "External horizontal raker FZ="
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 52)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(324, 18)
        Me.Label12.TabIndex = 73
        Me.Label12.Text = "Horizontal driving load/Horizontal resistance= " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_RATX
        '
        Me.LAB_RATX.AutoSize = True
        Me.LAB_RATX.BackColor = System.Drawing.Color.Transparent
        Me.LAB_RATX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_RATX.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_RATX.Location = New System.Drawing.Point(342, 52)
        Me.LAB_RATX.Name = "LAB_RATX"
        Me.LAB_RATX.Size = New System.Drawing.Size(42, 15)
        Me.LAB_RATX.TabIndex = 72
        Me.LAB_RATX.Text = "FXact"
        '
        'LAB_FZ
        '
        Me.LAB_FZ.AutoSize = True
        Me.LAB_FZ.BackColor = System.Drawing.Color.Transparent
        Me.LAB_FZ.Location = New System.Drawing.Point(339, 35)
        Me.LAB_FZ.Name = "LAB_FZ"
        Me.LAB_FZ.Size = New System.Drawing.Size(35, 13)
        Me.LAB_FZ.TabIndex = 62
        Me.LAB_FZ.Text = "FZact"
        '
        'TabPage3
        '
        Me.TabPage3.ActiveControl = Nothing
        Me.TabPage3.Controls.Add(Me.DGV)
        Me.TabPage3.Id = "e66e64ea-364a-45ac-ad4a-ffdb63dc4a5a"
        Me.TabPage3.KeyTip = Nothing
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(477, 342)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Results all stages"
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(0, 0)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(477, 342)
        Me.DGV.TabIndex = 59
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_HeelBlocks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(479, 393)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_HeelBlocks"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Heelblock data"
        Me.Panel1.ResumeLayout(False)
        Me.GRB_Name.ResumeLayout(False)
        Me.GRB_Name.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GRB_NotContinuous.ResumeLayout(False)
        Me.GRB_NotContinuous.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel_3D.ResumeLayout(False)
        Me.Panel_3D.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GRB_NetLoadLeft.ResumeLayout(False)
        Me.GRB_NetLoadLeft.PerformLayout()
        Me.GRB_LoadToRight.ResumeLayout(False)
        Me.GRB_LoadToRight.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents formFrameSkinner As Elegant.Ui.FormFrameSkinner
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GRB_Name As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_IsLeft As Elegant.Ui.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_X As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Z As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Active As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_H As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents CHK_IsContinous As Elegant.Ui.CheckBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Bbot As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Btop As System.Windows.Forms.TextBox
    Friend WithEvents GRB_NotContinuous As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_S As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_L As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Cadh As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_DFRP As System.Windows.Forms.TextBox
    Friend WithEvents Panel_3D As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_3D As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L8 As System.Windows.Forms.Label
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As Elegant.Ui.TabControl
    Friend WithEvents TabPage1 As Elegant.Ui.TabPage
    Friend WithEvents TabPage2 As Elegant.Ui.TabPage
    Friend WithEvents LAB_FZ As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LAB_FXact As System.Windows.Forms.Label
    Friend WithEvents LAB_RpassR As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LAB_RpassL As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LAB_RATX As System.Windows.Forms.Label
    Friend WithEvents LAB_RactR As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents LAB_RactL As System.Windows.Forms.Label
    Friend WithEvents GRB_NetLoadLeft As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_LoadToRight As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents LAB_RpassR_DES As System.Windows.Forms.Label
    Friend WithEvents LAB_RactL_DES As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents LAB_RpassL_DES As System.Windows.Forms.Label
    Friend WithEvents LAB_RactR_DES As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_F10 As System.Windows.Forms.Label
    Friend WithEvents LAB_F9 As System.Windows.Forms.Label
    Friend WithEvents LAB_F8 As System.Windows.Forms.Label
    Friend WithEvents LAB_F7 As System.Windows.Forms.Label
    Friend WithEvents LAB_F6 As System.Windows.Forms.Label
    Friend WithEvents LAB_F5 As System.Windows.Forms.Label
    Friend WithEvents LAB_F4 As System.Windows.Forms.Label
    Friend WithEvents LAB_F3 As System.Windows.Forms.Label
    Friend WithEvents LAB_F2 As System.Windows.Forms.Label
    Friend WithEvents LAB_F1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_F12 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents LAB_TBaseDES As System.Windows.Forms.Label
    Friend WithEvents LAB_F11 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LAB_tBase As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_F14 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents LAB_FwaterBot As System.Windows.Forms.Label
    Friend WithEvents LAB_F13 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents LAB_Wnet As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_CALC As Elegant.Ui.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents LAB_FS_PASS As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents LAB_FS_ACT As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As Elegant.Ui.TabPage
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
End Class
End Namespace
