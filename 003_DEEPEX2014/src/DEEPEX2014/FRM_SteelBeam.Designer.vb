Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SteelBeam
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SteelBeam))
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_DataBaseSave = New Elegant.Ui.Button()
        Me.BTN_DataBase = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTN_Recalculate = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTN_SelectFy = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TXT_AngleB = New System.Windows.Forms.TextBox()
        Me.RB_RotateCustom = New System.Windows.Forms.RadioButton()
        Me.RB_IsVertical = New System.Windows.Forms.RadioButton()
        Me.RB_IsFlat = New System.Windows.Forms.RadioButton()
        Me.CBX_SectionsHSS = New System.Windows.Forms.ComboBox()
        Me.BTN_ApplySection = New Elegant.Ui.Button()
        Me.CHK_ManualEdit = New System.Windows.Forms.CheckBox()
        Me.RB_IsBeam = New System.Windows.Forms.RadioButton()
        Me.CBX_Pipe = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_SteelSection = New System.Windows.Forms.ComboBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.RB_IsPipe = New System.Windows.Forms.RadioButton()
        Me.RB_HollowSection = New System.Windows.Forms.RadioButton()
        Me.TXT_Fy = New System.Windows.Forms.TextBox()
        Me.LAB_Fy = New System.Windows.Forms.Label()
        Me.EfgGroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.D_D = New System.Windows.Forms.Label()
        Me.TXT_D = New System.Windows.Forms.TextBox()
        Me.TXT_Tw = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.LabelTw = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_rT = New System.Windows.Forms.TextBox()
        Me.TXT_k = New System.Windows.Forms.TextBox()
        Me.TXT_tf = New System.Windows.Forms.TextBox()
        Me.D_rT = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_tfLab = New System.Windows.Forms.Label()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.D_rx = New System.Windows.Forms.Label()
        Me.TXT_E = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.D_Zyy = New System.Windows.Forms.Label()
        Me.TXT_rX = New System.Windows.Forms.TextBox()
        Me.LAB_E = New System.Windows.Forms.Label()
        Me.TXT_Bf = New System.Windows.Forms.TextBox()
        Me.LAB_Sx4 = New System.Windows.Forms.Label()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.D_bf = New System.Windows.Forms.Label()
        Me.TXT_Zyy = New System.Windows.Forms.TextBox()
        Me.TXT_rY = New System.Windows.Forms.TextBox()
        Me.TXT_Afix = New System.Windows.Forms.TextBox()
        Me.D_Syy = New System.Windows.Forms.Label()
        Me.LAB_Sx3 = New System.Windows.Forms.Label()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.LAB_Sx2 = New System.Windows.Forms.Label()
        Me.TXT_Zxx = New System.Windows.Forms.TextBox()
        Me.D_ry = New System.Windows.Forms.Label()
        Me.D_Ixx = New System.Windows.Forms.Label()
        Me.TXT_Syy = New System.Windows.Forms.TextBox()
        Me.D_Zxx = New System.Windows.Forms.Label()
        Me.TXT_W = New System.Windows.Forms.TextBox()
        Me.TXT_Ixx = New System.Windows.Forms.TextBox()
        Me.LAB_Sx1 = New System.Windows.Forms.Label()
        Me.D_Cw = New System.Windows.Forms.Label()
        Me.LAB_W = New System.Windows.Forms.Label()
        Me.LAB_I1 = New System.Windows.Forms.Label()
        Me.TXT_Sxx = New System.Windows.Forms.TextBox()
        Me.LAB_Cw = New System.Windows.Forms.Label()
        Me.D_j = New System.Windows.Forms.Label()
        Me.TXT_Iyy = New System.Windows.Forms.TextBox()
        Me.D_Sxx = New System.Windows.Forms.Label()
        Me.TXT_Cw = New System.Windows.Forms.TextBox()
        Me.TXT_J = New System.Windows.Forms.TextBox()
        Me.LAB_I2 = New System.Windows.Forms.Label()
        Me.D_Iyy = New System.Windows.Forms.Label()
        Me.LAB_I3 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EfgGroupBox4.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_DataBaseSave)
        Me.Panel1.Controls.Add(Me.BTN_DataBase)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.BTN_Recalculate)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 260)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(729, 31)
        Me.Panel1.TabIndex = 42
        Me.Panel1.Text = "Panel1"
        '
        'BTN_DataBaseSave
        '
        Me.BTN_DataBaseSave.Id = "5536a7c4-830d-4c81-ac03-ab10b1b862cd"
        Me.BTN_DataBaseSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBaseSave.Location = New System.Drawing.Point(127, 3)
        Me.BTN_DataBaseSave.Name = "BTN_DataBaseSave"
        Me.BTN_DataBaseSave.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBaseSave.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBaseSave.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBaseSave.TabIndex = 77
        Me.BTN_DataBaseSave.Text = "Database"
        '
        'BTN_DataBase
        '
        Me.BTN_DataBase.Id = "ff518973-e024-4b1e-b9c9-0db67751ad2f"
        Me.BTN_DataBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBase.Location = New System.Drawing.Point(6, 3)
        Me.BTN_DataBase.Name = "BTN_DataBase"
        Me.BTN_DataBase.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBase.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBase.TabIndex = 76
        Me.BTN_DataBase.Text = "Database"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "3d8bb6ce-737d-46de-b329-46ea8d34de3f"
        Me.BTNCancel.Location = New System.Drawing.Point(648, 5)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "27688a66-e845-42f6-aebd-6bf985f509f6"
        Me.BTNOk.Location = New System.Drawing.Point(568, 5)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'BTN_Recalculate
        '
        Me.BTN_Recalculate.Location = New System.Drawing.Point(467, 6)
        Me.BTN_Recalculate.Name = "BTN_Recalculate"
        Me.BTN_Recalculate.Size = New System.Drawing.Size(72, 22)
        Me.BTN_Recalculate.TabIndex = 40
        Me.BTN_Recalculate.Text = "Recalculate Properties"
        Me.BTN_Recalculate.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.BTN_SelectFy)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.CBX_SectionsHSS)
        Me.GroupBox2.Controls.Add(Me.BTN_ApplySection)
        Me.GroupBox2.Controls.Add(Me.CHK_ManualEdit)
        Me.GroupBox2.Controls.Add(Me.RB_IsBeam)
        Me.GroupBox2.Controls.Add(Me.CBX_Pipe)
        Me.GroupBox2.Controls.Add(Me.Label23)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.CBX_SteelSection)
        Me.GroupBox2.Controls.Add(Me.PictureBox1)
        Me.GroupBox2.Controls.Add(Me.RB_IsPipe)
        Me.GroupBox2.Controls.Add(Me.RB_HollowSection)
        Me.GroupBox2.Controls.Add(Me.TXT_Fy)
        Me.GroupBox2.Controls.Add(Me.LAB_Fy)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(729, 142)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Section Type"
        '
        'BTN_SelectFy
        '
        Me.BTN_SelectFy.Location = New System.Drawing.Point(526, 79)
        Me.BTN_SelectFy.Name = "BTN_SelectFy"
        Me.BTN_SelectFy.Size = New System.Drawing.Size(74, 26)
        Me.BTN_SelectFy.TabIndex = 49
        Me.BTN_SelectFy.Text = "Select Fy"
        Me.BTN_SelectFy.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label35)
        Me.GroupBox3.Controls.Add(Me.Label33)
        Me.GroupBox3.Controls.Add(Me.TXT_AngleB)
        Me.GroupBox3.Controls.Add(Me.RB_RotateCustom)
        Me.GroupBox3.Controls.Add(Me.RB_IsVertical)
        Me.GroupBox3.Controls.Add(Me.RB_IsFlat)
        Me.GroupBox3.Location = New System.Drawing.Point(431, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(121, 62)
        Me.GroupBox3.TabIndex = 48
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Section Rotation"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(80, 94)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(32, 24)
        Me.Label35.TabIndex = 38
        Me.Label35.Text = "deg"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label35.Visible = False
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label33.Location = New System.Drawing.Point(24, 97)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(16, 24)
        Me.Label33.TabIndex = 37
        Me.Label33.Text = "b"
        Me.Label33.Visible = False
        '
        'TXT_AngleB
        '
        Me.TXT_AngleB.Enabled = False
        Me.TXT_AngleB.Location = New System.Drawing.Point(40, 96)
        Me.TXT_AngleB.Name = "TXT_AngleB"
        Me.TXT_AngleB.Size = New System.Drawing.Size(40, 20)
        Me.TXT_AngleB.TabIndex = 36
        Me.TXT_AngleB.Text = "90"
        Me.TXT_AngleB.Visible = False
        '
        'RB_RotateCustom
        '
        Me.RB_RotateCustom.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_RotateCustom.Enabled = False
        Me.RB_RotateCustom.Image = CType(resources.GetObject("RB_RotateCustom.Image"), System.Drawing.Image)
        Me.RB_RotateCustom.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_RotateCustom.Location = New System.Drawing.Point(3, 68)
        Me.RB_RotateCustom.Name = "RB_RotateCustom"
        Me.RB_RotateCustom.Size = New System.Drawing.Size(115, 24)
        Me.RB_RotateCustom.TabIndex = 35
        Me.RB_RotateCustom.Text = "Custom"
        Me.RB_RotateCustom.Visible = False
        '
        'RB_IsVertical
        '
        Me.RB_IsVertical.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_IsVertical.Image = CType(resources.GetObject("RB_IsVertical.Image"), System.Drawing.Image)
        Me.RB_IsVertical.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_IsVertical.Location = New System.Drawing.Point(3, 38)
        Me.RB_IsVertical.Name = "RB_IsVertical"
        Me.RB_IsVertical.Size = New System.Drawing.Size(115, 30)
        Me.RB_IsVertical.TabIndex = 1
        Me.RB_IsVertical.Text = "Vertical"
        '
        'RB_IsFlat
        '
        Me.RB_IsFlat.Dock = System.Windows.Forms.DockStyle.Top
        Me.RB_IsFlat.Image = CType(resources.GetObject("RB_IsFlat.Image"), System.Drawing.Image)
        Me.RB_IsFlat.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_IsFlat.Location = New System.Drawing.Point(3, 16)
        Me.RB_IsFlat.Name = "RB_IsFlat"
        Me.RB_IsFlat.Size = New System.Drawing.Size(115, 22)
        Me.RB_IsFlat.TabIndex = 0
        Me.RB_IsFlat.Text = "Flat"
        '
        'CBX_SectionsHSS
        '
        Me.CBX_SectionsHSS.FormattingEnabled = True
        Me.CBX_SectionsHSS.Location = New System.Drawing.Point(165, 101)
        Me.CBX_SectionsHSS.Name = "CBX_SectionsHSS"
        Me.CBX_SectionsHSS.Size = New System.Drawing.Size(173, 21)
        Me.CBX_SectionsHSS.TabIndex = 47
        Me.CBX_SectionsHSS.Text = "Enter Section"
        Me.CBX_SectionsHSS.Visible = False
        '
        'BTN_ApplySection
        '
        Me.BTN_ApplySection.Id = "4d7e4962-4987-45aa-a6f2-80ca53608476"
        Me.BTN_ApplySection.Location = New System.Drawing.Point(338, 16)
        Me.BTN_ApplySection.Name = "BTN_ApplySection"
        Me.BTN_ApplySection.Size = New System.Drawing.Size(75, 52)
        Me.BTN_ApplySection.TabIndex = 45
        Me.BTN_ApplySection.Text = "Apply section properties"
        Me.BTN_ApplySection.WordWrap = True
        '
        'CHK_ManualEdit
        '
        Me.CHK_ManualEdit.AutoSize = True
        Me.CHK_ManualEdit.Location = New System.Drawing.Point(358, 104)
        Me.CHK_ManualEdit.Name = "CHK_ManualEdit"
        Me.CHK_ManualEdit.Size = New System.Drawing.Size(137, 17)
        Me.CHK_ManualEdit.TabIndex = 43
        Me.CHK_ManualEdit.Text = "Edit properties manually"
        Me.CHK_ManualEdit.UseVisualStyleBackColor = True
        '
        'RB_IsBeam
        '
        Me.RB_IsBeam.Image = CType(resources.GetObject("RB_IsBeam.Image"), System.Drawing.Image)
        Me.RB_IsBeam.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_IsBeam.Location = New System.Drawing.Point(11, 12)
        Me.RB_IsBeam.Name = "RB_IsBeam"
        Me.RB_IsBeam.Size = New System.Drawing.Size(152, 35)
        Me.RB_IsBeam.TabIndex = 3
        Me.RB_IsBeam.Text = "Use a steel I-Section"
        Me.RB_IsBeam.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Pipe
        '
        Me.CBX_Pipe.FormattingEnabled = True
        Me.CBX_Pipe.Location = New System.Drawing.Point(163, 50)
        Me.CBX_Pipe.Name = "CBX_Pipe"
        Me.CBX_Pipe.Size = New System.Drawing.Size(172, 21)
        Me.CBX_Pipe.TabIndex = 7
        Me.CBX_Pipe.Text = "Enter Section"
        Me.CBX_Pipe.Visible = False
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label23.Location = New System.Drawing.Point(59, 70)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(233, 13)
        Me.Label23.TabIndex = 42
        Me.Label23.Text = "Metric pipes write PM912X19 in mm, press enter"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label23.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(521, 107)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 16)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "fy"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SteelSection
        '
        Me.CBX_SteelSection.FormattingEnabled = True
        Me.CBX_SteelSection.Location = New System.Drawing.Point(163, 18)
        Me.CBX_SteelSection.Name = "CBX_SteelSection"
        Me.CBX_SteelSection.Size = New System.Drawing.Size(172, 21)
        Me.CBX_SteelSection.TabIndex = 6
        Me.CBX_SteelSection.Text = "Enter Section"
        Me.CBX_SteelSection.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(621, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(82, 88)
        Me.PictureBox1.TabIndex = 41
        Me.PictureBox1.TabStop = False
        '
        'RB_IsPipe
        '
        Me.RB_IsPipe.Image = CType(resources.GetObject("RB_IsPipe.Image"), System.Drawing.Image)
        Me.RB_IsPipe.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_IsPipe.Location = New System.Drawing.Point(11, 44)
        Me.RB_IsPipe.Name = "RB_IsPipe"
        Me.RB_IsPipe.Size = New System.Drawing.Size(144, 36)
        Me.RB_IsPipe.TabIndex = 4
        Me.RB_IsPipe.Text = "Use a pipe section"
        Me.RB_IsPipe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_HollowSection
        '
        Me.RB_HollowSection.BackColor = System.Drawing.Color.Transparent
        Me.RB_HollowSection.Image = CType(resources.GetObject("RB_HollowSection.Image"), System.Drawing.Image)
        Me.RB_HollowSection.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.RB_HollowSection.Location = New System.Drawing.Point(11, 96)
        Me.RB_HollowSection.Name = "RB_HollowSection"
        Me.RB_HollowSection.Size = New System.Drawing.Size(144, 31)
        Me.RB_HollowSection.TabIndex = 46
        Me.RB_HollowSection.Text = "Use hollow sections"
        Me.RB_HollowSection.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.RB_HollowSection.UseVisualStyleBackColor = False
        '
        'TXT_Fy
        '
        Me.TXT_Fy.Location = New System.Drawing.Point(542, 107)
        Me.TXT_Fy.Name = "TXT_Fy"
        Me.TXT_Fy.Size = New System.Drawing.Size(57, 20)
        Me.TXT_Fy.TabIndex = 6
        '
        'LAB_Fy
        '
        Me.LAB_Fy.Location = New System.Drawing.Point(605, 107)
        Me.LAB_Fy.Name = "LAB_Fy"
        Me.LAB_Fy.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Fy.TabIndex = 7
        Me.LAB_Fy.Text = "ksi"
        '
        'EfgGroupBox4
        '
        Me.EfgGroupBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroupBox4.Controls.Add(Me.Label9)
        Me.EfgGroupBox4.Controls.Add(Me.D_D)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_D)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Tw)
        Me.EfgGroupBox4.Controls.Add(Me.Label46)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L4)
        Me.EfgGroupBox4.Controls.Add(Me.LabelTw)
        Me.EfgGroupBox4.Controls.Add(Me.Label30)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L1)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L3)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_rT)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_k)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_tf)
        Me.EfgGroupBox4.Controls.Add(Me.D_rT)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L5)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_tfLab)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L8)
        Me.EfgGroupBox4.Controls.Add(Me.D_rx)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_E)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L2)
        Me.EfgGroupBox4.Controls.Add(Me.D_Zyy)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_rX)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_E)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Bf)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_Sx4)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L6)
        Me.EfgGroupBox4.Controls.Add(Me.Label15)
        Me.EfgGroupBox4.Controls.Add(Me.D_bf)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Zyy)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_rY)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Afix)
        Me.EfgGroupBox4.Controls.Add(Me.D_Syy)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_Sx3)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_L7)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_A1)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_Sx2)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Zxx)
        Me.EfgGroupBox4.Controls.Add(Me.D_ry)
        Me.EfgGroupBox4.Controls.Add(Me.D_Ixx)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Syy)
        Me.EfgGroupBox4.Controls.Add(Me.D_Zxx)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_W)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Ixx)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_Sx1)
        Me.EfgGroupBox4.Controls.Add(Me.D_Cw)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_W)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_I1)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Sxx)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_Cw)
        Me.EfgGroupBox4.Controls.Add(Me.D_j)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Iyy)
        Me.EfgGroupBox4.Controls.Add(Me.D_Sxx)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_Cw)
        Me.EfgGroupBox4.Controls.Add(Me.TXT_J)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_I2)
        Me.EfgGroupBox4.Controls.Add(Me.D_Iyy)
        Me.EfgGroupBox4.Controls.Add(Me.LAB_I3)
        Me.EfgGroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox4.Enabled = False
        Me.EfgGroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox4.Location = New System.Drawing.Point(0, 142)
        Me.EfgGroupBox4.Name = "EfgGroupBox4"
        Me.EfgGroupBox4.Size = New System.Drawing.Size(729, 121)
        Me.EfgGroupBox4.TabIndex = 46
        Me.EfgGroupBox4.TabStop = False
        Me.EfgGroupBox4.Text = "3. Section Dimensions - Mechanical Properties"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(354, 17)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(17, 16)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "E"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'D_D
        '
        Me.D_D.Location = New System.Drawing.Point(15, 19)
        Me.D_D.Name = "D_D"
        Me.D_D.Size = New System.Drawing.Size(24, 16)
        Me.D_D.TabIndex = 1
        Me.D_D.Text = "D"
        Me.D_D.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_D
        '
        Me.TXT_D.Location = New System.Drawing.Point(39, 19)
        Me.TXT_D.Name = "TXT_D"
        Me.TXT_D.Size = New System.Drawing.Size(48, 20)
        Me.TXT_D.TabIndex = 2
        '
        'TXT_Tw
        '
        Me.TXT_Tw.Location = New System.Drawing.Point(258, 43)
        Me.TXT_Tw.Name = "TXT_Tw"
        Me.TXT_Tw.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Tw.TabIndex = 34
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(355, 67)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(16, 16)
        Me.Label46.TabIndex = 74
        Me.Label46.Text = "W"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(306, 42)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(40, 17)
        Me.LAB_L4.TabIndex = 35
        Me.LAB_L4.Text = "in"
        '
        'LabelTw
        '
        Me.LabelTw.Location = New System.Drawing.Point(234, 43)
        Me.LabelTw.Name = "LabelTw"
        Me.LabelTw.Size = New System.Drawing.Size(24, 16)
        Me.LabelTw.TabIndex = 33
        Me.LabelTw.Text = "tw"
        Me.LabelTw.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(355, 40)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(16, 16)
        Me.Label30.TabIndex = 36
        Me.Label30.Text = "k"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(87, 19)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L1.TabIndex = 4
        Me.LAB_L1.Text = "in"
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(196, 42)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(49, 17)
        Me.LAB_L3.TabIndex = 32
        Me.LAB_L3.Text = "in"
        '
        'TXT_rT
        '
        Me.TXT_rT.Location = New System.Drawing.Point(493, 67)
        Me.TXT_rT.Name = "TXT_rT"
        Me.TXT_rT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rT.TabIndex = 90
        '
        'TXT_k
        '
        Me.TXT_k.Location = New System.Drawing.Point(371, 40)
        Me.TXT_k.Name = "TXT_k"
        Me.TXT_k.Size = New System.Drawing.Size(48, 20)
        Me.TXT_k.TabIndex = 37
        '
        'TXT_tf
        '
        Me.TXT_tf.Location = New System.Drawing.Point(147, 43)
        Me.TXT_tf.Name = "TXT_tf"
        Me.TXT_tf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_tf.TabIndex = 31
        '
        'D_rT
        '
        Me.D_rT.Location = New System.Drawing.Point(469, 67)
        Me.D_rT.Name = "D_rT"
        Me.D_rT.Size = New System.Drawing.Size(24, 16)
        Me.D_rT.TabIndex = 89
        Me.D_rT.Text = "rT"
        Me.D_rT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(419, 39)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(36, 17)
        Me.LAB_L5.TabIndex = 38
        Me.LAB_L5.Text = "in"
        '
        'TXT_tfLab
        '
        Me.TXT_tfLab.Location = New System.Drawing.Point(129, 43)
        Me.TXT_tfLab.Name = "TXT_tfLab"
        Me.TXT_tfLab.Size = New System.Drawing.Size(16, 16)
        Me.TXT_tfLab.TabIndex = 30
        Me.TXT_tfLab.Text = "tf"
        Me.TXT_tfLab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(541, 66)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(37, 16)
        Me.LAB_L8.TabIndex = 88
        Me.LAB_L8.Text = "in"
        '
        'D_rx
        '
        Me.D_rx.Location = New System.Drawing.Point(469, 19)
        Me.D_rx.Name = "D_rx"
        Me.D_rx.Size = New System.Drawing.Size(24, 16)
        Me.D_rx.TabIndex = 67
        Me.D_rx.Text = "rx"
        Me.D_rx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_E
        '
        Me.TXT_E.Enabled = False
        Me.TXT_E.Location = New System.Drawing.Point(371, 17)
        Me.TXT_E.Name = "TXT_E"
        Me.TXT_E.Size = New System.Drawing.Size(48, 20)
        Me.TXT_E.TabIndex = 10
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(87, 43)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L2.TabIndex = 29
        Me.LAB_L2.Text = "in"
        '
        'D_Zyy
        '
        Me.D_Zyy.Location = New System.Drawing.Point(335, 90)
        Me.D_Zyy.Name = "D_Zyy"
        Me.D_Zyy.Size = New System.Drawing.Size(36, 19)
        Me.D_Zyy.TabIndex = 87
        Me.D_Zyy.Text = "Zyy"
        Me.D_Zyy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_rX
        '
        Me.TXT_rX.Location = New System.Drawing.Point(493, 19)
        Me.TXT_rX.Name = "TXT_rX"
        Me.TXT_rX.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rX.TabIndex = 68
        '
        'LAB_E
        '
        Me.LAB_E.Location = New System.Drawing.Point(419, 19)
        Me.LAB_E.Name = "LAB_E"
        Me.LAB_E.Size = New System.Drawing.Size(38, 17)
        Me.LAB_E.TabIndex = 11
        Me.LAB_E.Text = "ksi"
        '
        'TXT_Bf
        '
        Me.TXT_Bf.Location = New System.Drawing.Point(39, 43)
        Me.TXT_Bf.Name = "TXT_Bf"
        Me.TXT_Bf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bf.TabIndex = 28
        '
        'LAB_Sx4
        '
        Me.LAB_Sx4.Location = New System.Drawing.Point(419, 89)
        Me.LAB_Sx4.Name = "LAB_Sx4"
        Me.LAB_Sx4.Size = New System.Drawing.Size(49, 17)
        Me.LAB_Sx4.TabIndex = 86
        Me.LAB_Sx4.Text = "in^3"
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(541, 19)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L6.TabIndex = 69
        Me.LAB_L6.Text = "in"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(129, 19)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 16)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "A"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'D_bf
        '
        Me.D_bf.Location = New System.Drawing.Point(15, 43)
        Me.D_bf.Name = "D_bf"
        Me.D_bf.Size = New System.Drawing.Size(24, 16)
        Me.D_bf.TabIndex = 27
        Me.D_bf.Text = "bf"
        Me.D_bf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Zyy
        '
        Me.TXT_Zyy.Location = New System.Drawing.Point(371, 90)
        Me.TXT_Zyy.Name = "TXT_Zyy"
        Me.TXT_Zyy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Zyy.TabIndex = 85
        '
        'TXT_rY
        '
        Me.TXT_rY.Location = New System.Drawing.Point(493, 43)
        Me.TXT_rY.Name = "TXT_rY"
        Me.TXT_rY.Size = New System.Drawing.Size(48, 20)
        Me.TXT_rY.TabIndex = 70
        '
        'TXT_Afix
        '
        Me.TXT_Afix.Location = New System.Drawing.Point(147, 19)
        Me.TXT_Afix.Name = "TXT_Afix"
        Me.TXT_Afix.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Afix.TabIndex = 13
        '
        'D_Syy
        '
        Me.D_Syy.Location = New System.Drawing.Point(111, 90)
        Me.D_Syy.Name = "D_Syy"
        Me.D_Syy.Size = New System.Drawing.Size(37, 20)
        Me.D_Syy.TabIndex = 26
        Me.D_Syy.Text = "Syy"
        Me.D_Syy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Sx3
        '
        Me.LAB_Sx3.Location = New System.Drawing.Point(306, 90)
        Me.LAB_Sx3.Name = "LAB_Sx3"
        Me.LAB_Sx3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_Sx3.TabIndex = 84
        Me.LAB_Sx3.Text = "in^3"
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(541, 42)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(49, 17)
        Me.LAB_L7.TabIndex = 71
        Me.LAB_L7.Text = "in"
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(196, 19)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_A1.TabIndex = 14
        Me.LAB_A1.Text = "in^2"
        '
        'LAB_Sx2
        '
        Me.LAB_Sx2.Location = New System.Drawing.Point(196, 90)
        Me.LAB_Sx2.Name = "LAB_Sx2"
        Me.LAB_Sx2.Size = New System.Drawing.Size(38, 17)
        Me.LAB_Sx2.TabIndex = 25
        Me.LAB_Sx2.Text = "in^3"
        '
        'TXT_Zxx
        '
        Me.TXT_Zxx.Location = New System.Drawing.Point(258, 90)
        Me.TXT_Zxx.Name = "TXT_Zxx"
        Me.TXT_Zxx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Zxx.TabIndex = 83
        '
        'D_ry
        '
        Me.D_ry.Location = New System.Drawing.Point(469, 43)
        Me.D_ry.Name = "D_ry"
        Me.D_ry.Size = New System.Drawing.Size(24, 16)
        Me.D_ry.TabIndex = 72
        Me.D_ry.Text = "ry"
        Me.D_ry.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'D_Ixx
        '
        Me.D_Ixx.Location = New System.Drawing.Point(15, 67)
        Me.D_Ixx.Name = "D_Ixx"
        Me.D_Ixx.Size = New System.Drawing.Size(24, 16)
        Me.D_Ixx.TabIndex = 15
        Me.D_Ixx.Text = "Ixx"
        Me.D_Ixx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Syy
        '
        Me.TXT_Syy.Location = New System.Drawing.Point(148, 91)
        Me.TXT_Syy.Name = "TXT_Syy"
        Me.TXT_Syy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Syy.TabIndex = 24
        '
        'D_Zxx
        '
        Me.D_Zxx.Location = New System.Drawing.Point(224, 90)
        Me.D_Zxx.Name = "D_Zxx"
        Me.D_Zxx.Size = New System.Drawing.Size(34, 20)
        Me.D_Zxx.TabIndex = 82
        Me.D_Zxx.Text = "Zxx"
        Me.D_Zxx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_W
        '
        Me.TXT_W.Location = New System.Drawing.Point(371, 67)
        Me.TXT_W.Name = "TXT_W"
        Me.TXT_W.Size = New System.Drawing.Size(48, 20)
        Me.TXT_W.TabIndex = 73
        '
        'TXT_Ixx
        '
        Me.TXT_Ixx.Location = New System.Drawing.Point(39, 67)
        Me.TXT_Ixx.Name = "TXT_Ixx"
        Me.TXT_Ixx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ixx.TabIndex = 16
        '
        'LAB_Sx1
        '
        Me.LAB_Sx1.Location = New System.Drawing.Point(87, 91)
        Me.LAB_Sx1.Name = "LAB_Sx1"
        Me.LAB_Sx1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_Sx1.TabIndex = 23
        Me.LAB_Sx1.Text = "in^3"
        '
        'D_Cw
        '
        Me.D_Cw.Location = New System.Drawing.Point(469, 90)
        Me.D_Cw.Name = "D_Cw"
        Me.D_Cw.Size = New System.Drawing.Size(24, 16)
        Me.D_Cw.TabIndex = 81
        Me.D_Cw.Text = "Cw"
        Me.D_Cw.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_W
        '
        Me.LAB_W.Location = New System.Drawing.Point(419, 67)
        Me.LAB_W.Name = "LAB_W"
        Me.LAB_W.Size = New System.Drawing.Size(40, 16)
        Me.LAB_W.TabIndex = 75
        Me.LAB_W.Text = "plf"
        '
        'LAB_I1
        '
        Me.LAB_I1.Location = New System.Drawing.Point(87, 67)
        Me.LAB_I1.Name = "LAB_I1"
        Me.LAB_I1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_I1.TabIndex = 17
        Me.LAB_I1.Text = "in^4"
        '
        'TXT_Sxx
        '
        Me.TXT_Sxx.Location = New System.Drawing.Point(39, 91)
        Me.TXT_Sxx.Name = "TXT_Sxx"
        Me.TXT_Sxx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Sxx.TabIndex = 22
        '
        'LAB_Cw
        '
        Me.LAB_Cw.Location = New System.Drawing.Point(541, 89)
        Me.LAB_Cw.Name = "LAB_Cw"
        Me.LAB_Cw.Size = New System.Drawing.Size(39, 17)
        Me.LAB_Cw.TabIndex = 80
        Me.LAB_Cw.Text = "in^6"
        '
        'D_j
        '
        Me.D_j.Location = New System.Drawing.Point(234, 67)
        Me.D_j.Name = "D_j"
        Me.D_j.Size = New System.Drawing.Size(24, 16)
        Me.D_j.TabIndex = 76
        Me.D_j.Text = "J"
        Me.D_j.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Iyy
        '
        Me.TXT_Iyy.Location = New System.Drawing.Point(147, 67)
        Me.TXT_Iyy.Name = "TXT_Iyy"
        Me.TXT_Iyy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Iyy.TabIndex = 18
        '
        'D_Sxx
        '
        Me.D_Sxx.Location = New System.Drawing.Point(6, 92)
        Me.D_Sxx.Name = "D_Sxx"
        Me.D_Sxx.Size = New System.Drawing.Size(33, 18)
        Me.D_Sxx.TabIndex = 21
        Me.D_Sxx.Text = "Sxx"
        Me.D_Sxx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Cw
        '
        Me.TXT_Cw.Location = New System.Drawing.Point(493, 90)
        Me.TXT_Cw.Name = "TXT_Cw"
        Me.TXT_Cw.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Cw.TabIndex = 79
        '
        'TXT_J
        '
        Me.TXT_J.Location = New System.Drawing.Point(258, 67)
        Me.TXT_J.Name = "TXT_J"
        Me.TXT_J.Size = New System.Drawing.Size(48, 20)
        Me.TXT_J.TabIndex = 77
        '
        'LAB_I2
        '
        Me.LAB_I2.Location = New System.Drawing.Point(196, 67)
        Me.LAB_I2.Name = "LAB_I2"
        Me.LAB_I2.Size = New System.Drawing.Size(49, 16)
        Me.LAB_I2.TabIndex = 19
        Me.LAB_I2.Text = "in^4"
        '
        'D_Iyy
        '
        Me.D_Iyy.Location = New System.Drawing.Point(124, 67)
        Me.D_Iyy.Name = "D_Iyy"
        Me.D_Iyy.Size = New System.Drawing.Size(24, 16)
        Me.D_Iyy.TabIndex = 20
        Me.D_Iyy.Text = "Iyy"
        Me.D_Iyy.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_I3
        '
        Me.LAB_I3.Location = New System.Drawing.Point(306, 67)
        Me.LAB_I3.Name = "LAB_I3"
        Me.LAB_I3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_I3.TabIndex = 78
        Me.LAB_I3.Text = "in^4"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_SteelBeam
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(729, 291)
        Me.Controls.Add(Me.EfgGroupBox4)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SteelBeam"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit Steel Section Properties"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EfgGroupBox4.ResumeLayout(False)
        Me.EfgGroupBox4.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTN_DataBaseSave As Elegant.Ui.Button
    Friend WithEvents BTN_DataBase As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTN_Recalculate As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_SectionsHSS As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_ApplySection As Elegant.Ui.Button
    Friend WithEvents CHK_ManualEdit As System.Windows.Forms.CheckBox
    Friend WithEvents RB_IsBeam As System.Windows.Forms.RadioButton
    Friend WithEvents CBX_Pipe As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents CBX_SteelSection As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents RB_IsPipe As System.Windows.Forms.RadioButton
    Friend WithEvents RB_HollowSection As System.Windows.Forms.RadioButton
    Friend WithEvents EfgGroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents D_D As System.Windows.Forms.Label
    Friend WithEvents TXT_D As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Tw As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents LabelTw As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_rT As System.Windows.Forms.TextBox
    Friend WithEvents TXT_k As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Fy As System.Windows.Forms.TextBox
    Friend WithEvents TXT_tf As System.Windows.Forms.TextBox
    Friend WithEvents D_rT As System.Windows.Forms.Label
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents LAB_Fy As System.Windows.Forms.Label
    Friend WithEvents TXT_tfLab As System.Windows.Forms.Label
    Friend WithEvents LAB_L8 As System.Windows.Forms.Label
    Friend WithEvents D_rx As System.Windows.Forms.Label
    Friend WithEvents TXT_E As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents D_Zyy As System.Windows.Forms.Label
    Friend WithEvents TXT_rX As System.Windows.Forms.TextBox
    Friend WithEvents LAB_E As System.Windows.Forms.Label
    Friend WithEvents TXT_Bf As System.Windows.Forms.TextBox
    Friend WithEvents LAB_Sx4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents D_bf As System.Windows.Forms.Label
    Friend WithEvents TXT_Zyy As System.Windows.Forms.TextBox
    Friend WithEvents TXT_rY As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Afix As System.Windows.Forms.TextBox
    Friend WithEvents D_Syy As System.Windows.Forms.Label
    Friend WithEvents LAB_Sx3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    Friend WithEvents LAB_A1 As System.Windows.Forms.Label
    Friend WithEvents LAB_Sx2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Zxx As System.Windows.Forms.TextBox
    Friend WithEvents D_ry As System.Windows.Forms.Label
    Friend WithEvents D_Ixx As System.Windows.Forms.Label
    Friend WithEvents TXT_Syy As System.Windows.Forms.TextBox
    Friend WithEvents D_Zxx As System.Windows.Forms.Label
    Friend WithEvents TXT_W As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Ixx As System.Windows.Forms.TextBox
    Friend WithEvents LAB_Sx1 As System.Windows.Forms.Label
    Friend WithEvents D_Cw As System.Windows.Forms.Label
    Friend WithEvents LAB_W As System.Windows.Forms.Label
    Friend WithEvents LAB_I1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Sxx As System.Windows.Forms.TextBox
    Friend WithEvents LAB_Cw As System.Windows.Forms.Label
    Friend WithEvents D_j As System.Windows.Forms.Label
    Friend WithEvents TXT_Iyy As System.Windows.Forms.TextBox
    Friend WithEvents D_Sxx As System.Windows.Forms.Label
    Friend WithEvents TXT_Cw As System.Windows.Forms.TextBox
    Friend WithEvents TXT_J As System.Windows.Forms.TextBox
    Friend WithEvents LAB_I2 As System.Windows.Forms.Label
    Friend WithEvents D_Iyy As System.Windows.Forms.Label
    Friend WithEvents LAB_I3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents TXT_AngleB As System.Windows.Forms.TextBox
    Friend WithEvents RB_RotateCustom As System.Windows.Forms.RadioButton
    Friend WithEvents RB_IsVertical As System.Windows.Forms.RadioButton
    Friend WithEvents RB_IsFlat As System.Windows.Forms.RadioButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents BTN_SelectFy As Button
End Class
End Namespace
