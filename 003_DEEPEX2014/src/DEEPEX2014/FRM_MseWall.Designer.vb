Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_MseWall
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
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PAN_BOT = New System.Windows.Forms.Panel()
        Me.TXT_BotWidth = New System.Windows.Forms.TextBox()
        Me.LAB_BotWidth = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TXT_Zbot = New System.Windows.Forms.TextBox()
        Me.TXT_Xbot = New System.Windows.Forms.TextBox()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PAN_Top = New System.Windows.Forms.Panel()
        Me.TXT_TopWidth = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LAB_TopWidth = New System.Windows.Forms.Label()
        Me.TXT_Xtop = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Ztop = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CHK_ReinforcementIsR = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CHK_UseConcreteFooting = New System.Windows.Forms.CheckBox()
        Me.PAN_Footing = New System.Windows.Forms.Panel()
        Me.TXT_FootT = New System.Windows.Forms.TextBox()
        Me.TXT_FootB = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_AlphaBase = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Type = New System.Windows.Forms.ComboBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GRB_Type1_Blocks = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_nBlock = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_H = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Width = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_BaseEL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GRB_Type1_CblockA = New System.Windows.Forms.GroupBox()
        Me.TXT_g_block = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LAB_g = New System.Windows.Forms.Label()
        Me.CHK_Blocks_CustomEdit = New System.Windows.Forms.CheckBox()
        Me.TXT_Cblock_Weight = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LAB_W = New System.Windows.Forms.Label()
        Me.TXT_CblockL = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_CblockH = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GRB_Type_0 = New System.Windows.Forms.GroupBox()
        Me.BTN_EditSlab = New Elegant.Ui.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PIC_Draw1 = New System.Windows.Forms.PictureBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel4 = New Elegant.Ui.Panel()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PAN_BOT.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PAN_Top.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_Footing.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GRB_Type1_Blocks.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_Type1_CblockA.SuspendLayout()
        Me.GRB_Type_0.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "7db60817-ad24-404f-abad-71e662d2f724"
        Me.BTNCancel.Location = New System.Drawing.Point(1000, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 40)
        Me.BTNCancel.TabIndex = 54
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "ecba1aed-c3ff-4a6b-9ce1-8a219a22d92d"
        Me.BTNOk.Location = New System.Drawing.Point(910, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(65, 40)
        Me.BTNOk.TabIndex = 53
        Me.BTNOk.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.CHK_ReinforcementIsR)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 89)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(345, 331)
        Me.GroupBox1.TabIndex = 55
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "General dimensions"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PAN_BOT)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(3, 156)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(339, 69)
        Me.Panel2.TabIndex = 21
        '
        'PAN_BOT
        '
        Me.PAN_BOT.Controls.Add(Me.TXT_BotWidth)
        Me.PAN_BOT.Controls.Add(Me.LAB_BotWidth)
        Me.PAN_BOT.Controls.Add(Me.Label24)
        Me.PAN_BOT.Controls.Add(Me.TXT_Zbot)
        Me.PAN_BOT.Controls.Add(Me.TXT_Xbot)
        Me.PAN_BOT.Controls.Add(Me.LAB_L4)
        Me.PAN_BOT.Controls.Add(Me.Label8)
        Me.PAN_BOT.Controls.Add(Me.LAB_L3)
        Me.PAN_BOT.Controls.Add(Me.Label7)
        Me.PAN_BOT.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_BOT.Location = New System.Drawing.Point(167, 0)
        Me.PAN_BOT.Name = "PAN_BOT"
        Me.PAN_BOT.Size = New System.Drawing.Size(172, 69)
        Me.PAN_BOT.TabIndex = 0
        '
        'TXT_BotWidth
        '
        Me.TXT_BotWidth.Location = New System.Drawing.Point(76, 46)
        Me.TXT_BotWidth.Name = "TXT_BotWidth"
        Me.TXT_BotWidth.Size = New System.Drawing.Size(50, 20)
        Me.TXT_BotWidth.TabIndex = 67
        '
        'LAB_BotWidth
        '
        Me.LAB_BotWidth.Location = New System.Drawing.Point(132, 45)
        Me.LAB_BotWidth.Name = "LAB_BotWidth"
        Me.LAB_BotWidth.Size = New System.Drawing.Size(38, 20)
        Me.LAB_BotWidth.TabIndex = 68
        Me.LAB_BotWidth.Text = "m"
        Me.LAB_BotWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(-4, 45)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(74, 20)
        Me.Label24.TabIndex = 66
        Me.Label24.Text = "Bottom Width"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Zbot
        '
        Me.TXT_Zbot.Location = New System.Drawing.Point(76, 23)
        Me.TXT_Zbot.Name = "TXT_Zbot"
        Me.TXT_Zbot.Size = New System.Drawing.Size(50, 20)
        Me.TXT_Zbot.TabIndex = 13
        '
        'TXT_Xbot
        '
        Me.TXT_Xbot.Location = New System.Drawing.Point(76, 0)
        Me.TXT_Xbot.Name = "TXT_Xbot"
        Me.TXT_Xbot.Size = New System.Drawing.Size(50, 20)
        Me.TXT_Xbot.TabIndex = 11
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(132, 21)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(36, 20)
        Me.LAB_L4.TabIndex = 18
        Me.LAB_L4.Text = "m"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(29, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 20)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "x.Bot"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(131, 2)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(38, 20)
        Me.LAB_L3.TabIndex = 17
        Me.LAB_L3.Text = "m"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(32, 23)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 20)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "z.Bot"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.PAN_Top)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 48)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(339, 83)
        Me.Panel3.TabIndex = 20
        '
        'PAN_Top
        '
        Me.PAN_Top.Controls.Add(Me.TXT_TopWidth)
        Me.PAN_Top.Controls.Add(Me.Label23)
        Me.PAN_Top.Controls.Add(Me.LAB_TopWidth)
        Me.PAN_Top.Controls.Add(Me.TXT_Xtop)
        Me.PAN_Top.Controls.Add(Me.Label4)
        Me.PAN_Top.Controls.Add(Me.TXT_Ztop)
        Me.PAN_Top.Controls.Add(Me.LAB_L2)
        Me.PAN_Top.Controls.Add(Me.Label5)
        Me.PAN_Top.Controls.Add(Me.LAB_L1)
        Me.PAN_Top.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_Top.Location = New System.Drawing.Point(0, 0)
        Me.PAN_Top.Name = "PAN_Top"
        Me.PAN_Top.Size = New System.Drawing.Size(171, 83)
        Me.PAN_Top.TabIndex = 19
        '
        'TXT_TopWidth
        '
        Me.TXT_TopWidth.Location = New System.Drawing.Point(71, 52)
        Me.TXT_TopWidth.Name = "TXT_TopWidth"
        Me.TXT_TopWidth.Size = New System.Drawing.Size(50, 20)
        Me.TXT_TopWidth.TabIndex = 66
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(8, 52)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(58, 20)
        Me.Label23.TabIndex = 65
        Me.Label23.Text = "Top Width"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_TopWidth
        '
        Me.LAB_TopWidth.Location = New System.Drawing.Point(126, 52)
        Me.LAB_TopWidth.Name = "LAB_TopWidth"
        Me.LAB_TopWidth.Size = New System.Drawing.Size(38, 20)
        Me.LAB_TopWidth.TabIndex = 67
        Me.LAB_TopWidth.Text = "m"
        Me.LAB_TopWidth.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Xtop
        '
        Me.TXT_Xtop.Location = New System.Drawing.Point(71, 5)
        Me.TXT_Xtop.Name = "TXT_Xtop"
        Me.TXT_Xtop.Size = New System.Drawing.Size(50, 20)
        Me.TXT_Xtop.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(7, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 20)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "x.Top"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ztop
        '
        Me.TXT_Ztop.Location = New System.Drawing.Point(71, 29)
        Me.TXT_Ztop.Name = "TXT_Ztop"
        Me.TXT_Ztop.Size = New System.Drawing.Size(50, 20)
        Me.TXT_Ztop.TabIndex = 8
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(127, 28)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(38, 20)
        Me.LAB_L2.TabIndex = 16
        Me.LAB_L2.Text = "m"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(27, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 20)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "z.Top"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(126, 6)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(38, 20)
        Me.LAB_L1.TabIndex = 15
        Me.LAB_L1.Text = "m"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label6.Location = New System.Drawing.Point(3, 225)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(339, 15)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Bottom coordinates"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(3, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(339, 15)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Top coordinates"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CHK_ReinforcementIsR
        '
        Me.CHK_ReinforcementIsR.AutoSize = True
        Me.CHK_ReinforcementIsR.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_ReinforcementIsR.Location = New System.Drawing.Point(3, 16)
        Me.CHK_ReinforcementIsR.Name = "CHK_ReinforcementIsR"
        Me.CHK_ReinforcementIsR.Size = New System.Drawing.Size(339, 17)
        Me.CHK_ReinforcementIsR.TabIndex = 22
        Me.CHK_ReinforcementIsR.Text = "Align wall to right"
        Me.CHK_ReinforcementIsR.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CHK_UseConcreteFooting)
        Me.GroupBox3.Controls.Add(Me.PAN_Footing)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.TXT_AlphaBase)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 240)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(339, 88)
        Me.GroupBox3.TabIndex = 57
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Footing options"
        '
        'CHK_UseConcreteFooting
        '
        Me.CHK_UseConcreteFooting.AutoSize = True
        Me.CHK_UseConcreteFooting.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_UseConcreteFooting.Location = New System.Drawing.Point(3, 37)
        Me.CHK_UseConcreteFooting.Name = "CHK_UseConcreteFooting"
        Me.CHK_UseConcreteFooting.Size = New System.Drawing.Size(333, 17)
        Me.CHK_UseConcreteFooting.TabIndex = 21
        Me.CHK_UseConcreteFooting.Text = "Use concrete footing at base"
        Me.CHK_UseConcreteFooting.UseVisualStyleBackColor = True
        '
        'PAN_Footing
        '
        Me.PAN_Footing.Controls.Add(Me.TXT_FootT)
        Me.PAN_Footing.Controls.Add(Me.TXT_FootB)
        Me.PAN_Footing.Controls.Add(Me.Label11)
        Me.PAN_Footing.Controls.Add(Me.Label12)
        Me.PAN_Footing.Controls.Add(Me.Label13)
        Me.PAN_Footing.Controls.Add(Me.Label14)
        Me.PAN_Footing.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Footing.Location = New System.Drawing.Point(3, 54)
        Me.PAN_Footing.Name = "PAN_Footing"
        Me.PAN_Footing.Size = New System.Drawing.Size(333, 31)
        Me.PAN_Footing.TabIndex = 20
        Me.PAN_Footing.Visible = False
        '
        'TXT_FootT
        '
        Me.TXT_FootT.Location = New System.Drawing.Point(218, 8)
        Me.TXT_FootT.Name = "TXT_FootT"
        Me.TXT_FootT.Size = New System.Drawing.Size(50, 20)
        Me.TXT_FootT.TabIndex = 13
        '
        'TXT_FootB
        '
        Me.TXT_FootB.Location = New System.Drawing.Point(68, 8)
        Me.TXT_FootB.Name = "TXT_FootB"
        Me.TXT_FootB.Size = New System.Drawing.Size(50, 20)
        Me.TXT_FootB.TabIndex = 11
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(274, 6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 20)
        Me.Label11.TabIndex = 18
        Me.Label11.Text = "m"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(7, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(55, 20)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "Width B"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(123, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(38, 20)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "m"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(144, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(68, 20)
        Me.Label14.TabIndex = 14
        Me.Label14.Text = "Thick T"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(273, 14)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(36, 20)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "deg"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_AlphaBase
        '
        Me.TXT_AlphaBase.Location = New System.Drawing.Point(221, 14)
        Me.TXT_AlphaBase.Name = "TXT_AlphaBase"
        Me.TXT_AlphaBase.Size = New System.Drawing.Size(50, 20)
        Me.TXT_AlphaBase.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(58, 14)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(157, 20)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "Base angle rotation"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 455)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1071, 40)
        Me.Panel1.TabIndex = 56
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(697, 449)
        Me.TabControl1.TabIndex = 57
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(689, 423)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.CBX_Type)
        Me.GroupBox2.Controls.Add(Me.TXT_Name)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(345, 86)
        Me.GroupBox2.TabIndex = 56
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Name and type"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(89, 38)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Wall type"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 18)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Type
        '
        Me.CBX_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Type.FormattingEnabled = True
        Me.CBX_Type.Items.AddRange(New Object() {"Precast concrete facing", "Concrete blocks", "Gabions"})
        Me.CBX_Type.Location = New System.Drawing.Point(111, 52)
        Me.CBX_Type.Name = "CBX_Type"
        Me.CBX_Type.Size = New System.Drawing.Size(219, 21)
        Me.CBX_Type.TabIndex = 3
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(80, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(250, 20)
        Me.TXT_Name.TabIndex = 2
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GRB_Type1_Blocks)
        Me.GroupBox4.Controls.Add(Me.GRB_Type1_CblockA)
        Me.GroupBox4.Controls.Add(Me.GRB_Type_0)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(348, 3)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(338, 417)
        Me.GroupBox4.TabIndex = 57
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Wall properties"
        '
        'GRB_Type1_Blocks
        '
        Me.GRB_Type1_Blocks.Controls.Add(Me.DGV)
        Me.GRB_Type1_Blocks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Type1_Blocks.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Type1_Blocks.Location = New System.Drawing.Point(3, 151)
        Me.GRB_Type1_Blocks.Name = "GRB_Type1_Blocks"
        Me.GRB_Type1_Blocks.Size = New System.Drawing.Size(332, 263)
        Me.GRB_Type1_Blocks.TabIndex = 2
        Me.GRB_Type1_Blocks.TabStop = False
        Me.GRB_Type1_Blocks.Text = "Block custom arrangement"
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_nBlock, Me.COL_H, Me.COL_Width, Me.COL_BaseEL})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(326, 244)
        Me.DGV.TabIndex = 0
        '
        'COL_nBlock
        '
        Me.COL_nBlock.FillWeight = 60.0!
        Me.COL_nBlock.HeaderText = "Number of blocks"
        Me.COL_nBlock.Name = "COL_nBlock"
        Me.COL_nBlock.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_nBlock.Width = 60
        '
        'COL_H
        '
        Me.COL_H.HeaderText = "Height"
        Me.COL_H.Name = "COL_H"
        '
        'COL_Width
        '
        Me.COL_Width.FillWeight = 60.0!
        Me.COL_Width.HeaderText = "Block width"
        Me.COL_Width.Name = "COL_Width"
        Me.COL_Width.Width = 60
        '
        'COL_BaseEL
        '
        Me.COL_BaseEL.HeaderText = "Base elevation"
        Me.COL_BaseEL.Name = "COL_BaseEL"
        Me.COL_BaseEL.ReadOnly = True
        Me.COL_BaseEL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_BaseEL.Width = 60
        '
        'GRB_Type1_CblockA
        '
        Me.GRB_Type1_CblockA.Controls.Add(Me.TXT_g_block)
        Me.GRB_Type1_CblockA.Controls.Add(Me.Label21)
        Me.GRB_Type1_CblockA.Controls.Add(Me.LAB_g)
        Me.GRB_Type1_CblockA.Controls.Add(Me.CHK_Blocks_CustomEdit)
        Me.GRB_Type1_CblockA.Controls.Add(Me.TXT_Cblock_Weight)
        Me.GRB_Type1_CblockA.Controls.Add(Me.Label19)
        Me.GRB_Type1_CblockA.Controls.Add(Me.LAB_W)
        Me.GRB_Type1_CblockA.Controls.Add(Me.TXT_CblockL)
        Me.GRB_Type1_CblockA.Controls.Add(Me.Label15)
        Me.GRB_Type1_CblockA.Controls.Add(Me.TXT_CblockH)
        Me.GRB_Type1_CblockA.Controls.Add(Me.Label16)
        Me.GRB_Type1_CblockA.Controls.Add(Me.Label17)
        Me.GRB_Type1_CblockA.Controls.Add(Me.Label18)
        Me.GRB_Type1_CblockA.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Type1_CblockA.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Type1_CblockA.Location = New System.Drawing.Point(3, 56)
        Me.GRB_Type1_CblockA.Name = "GRB_Type1_CblockA"
        Me.GRB_Type1_CblockA.Size = New System.Drawing.Size(332, 95)
        Me.GRB_Type1_CblockA.TabIndex = 1
        Me.GRB_Type1_CblockA.TabStop = False
        Me.GRB_Type1_CblockA.Text = "Block (Basic block dimensions)"
        '
        'TXT_g_block
        '
        Me.TXT_g_block.Location = New System.Drawing.Point(77, 42)
        Me.TXT_g_block.Name = "TXT_g_block"
        Me.TXT_g_block.Size = New System.Drawing.Size(50, 20)
        Me.TXT_g_block.TabIndex = 27
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(7, 42)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(65, 20)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "g"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_g
        '
        Me.LAB_g.Location = New System.Drawing.Point(129, 42)
        Me.LAB_g.Name = "LAB_g"
        Me.LAB_g.Size = New System.Drawing.Size(32, 20)
        Me.LAB_g.TabIndex = 29
        Me.LAB_g.Text = "m"
        Me.LAB_g.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_Blocks_CustomEdit
        '
        Me.CHK_Blocks_CustomEdit.AutoSize = True
        Me.CHK_Blocks_CustomEdit.Location = New System.Drawing.Point(11, 72)
        Me.CHK_Blocks_CustomEdit.Name = "CHK_Blocks_CustomEdit"
        Me.CHK_Blocks_CustomEdit.Size = New System.Drawing.Size(154, 17)
        Me.CHK_Blocks_CustomEdit.TabIndex = 26
        Me.CHK_Blocks_CustomEdit.Text = "Custom edit block positions"
        Me.CHK_Blocks_CustomEdit.UseVisualStyleBackColor = True
        '
        'TXT_Cblock_Weight
        '
        Me.TXT_Cblock_Weight.Location = New System.Drawing.Point(226, 42)
        Me.TXT_Cblock_Weight.Name = "TXT_Cblock_Weight"
        Me.TXT_Cblock_Weight.Size = New System.Drawing.Size(50, 20)
        Me.TXT_Cblock_Weight.TabIndex = 23
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(156, 42)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(65, 20)
        Me.Label19.TabIndex = 24
        Me.Label19.Text = "Weight"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_W
        '
        Me.LAB_W.Location = New System.Drawing.Point(278, 42)
        Me.LAB_W.Name = "LAB_W"
        Me.LAB_W.Size = New System.Drawing.Size(32, 20)
        Me.LAB_W.TabIndex = 25
        Me.LAB_W.Text = "m"
        Me.LAB_W.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_CblockL
        '
        Me.TXT_CblockL.Location = New System.Drawing.Point(77, 17)
        Me.TXT_CblockL.Name = "TXT_CblockL"
        Me.TXT_CblockL.Size = New System.Drawing.Size(50, 20)
        Me.TXT_CblockL.TabIndex = 17
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(8, 18)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(65, 20)
        Me.Label15.TabIndex = 18
        Me.Label15.Text = "Length L"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CblockH
        '
        Me.TXT_CblockH.Location = New System.Drawing.Point(226, 17)
        Me.TXT_CblockH.Name = "TXT_CblockH"
        Me.TXT_CblockH.Size = New System.Drawing.Size(50, 20)
        Me.TXT_CblockH.TabIndex = 19
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(275, 17)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(38, 20)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "m"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(156, 17)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(65, 20)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Height h"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(131, 17)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(38, 20)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "m"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GRB_Type_0
        '
        Me.GRB_Type_0.Controls.Add(Me.BTN_EditSlab)
        Me.GRB_Type_0.Controls.Add(Me.ComboBox1)
        Me.GRB_Type_0.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Type_0.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Type_0.Location = New System.Drawing.Point(3, 16)
        Me.GRB_Type_0.Name = "GRB_Type_0"
        Me.GRB_Type_0.Size = New System.Drawing.Size(332, 40)
        Me.GRB_Type_0.TabIndex = 0
        Me.GRB_Type_0.TabStop = False
        Me.GRB_Type_0.Text = "Concrete facing (select from slab sections)"
        Me.GRB_Type_0.Visible = False
        '
        'BTN_EditSlab
        '
        Me.BTN_EditSlab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BTN_EditSlab.Id = "e825a92e-397d-4d0e-8775-4cbffc89636a"
        Me.BTN_EditSlab.Location = New System.Drawing.Point(192, 16)
        Me.BTN_EditSlab.Name = "BTN_EditSlab"
        Me.BTN_EditSlab.Size = New System.Drawing.Size(137, 21)
        Me.BTN_EditSlab.TabIndex = 54
        Me.BTN_EditSlab.Text = "Edit"
        '
        'ComboBox1
        '
        Me.ComboBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Precast concrete facing", "Concrete blocks", "Gabions"})
        Me.ComboBox1.Location = New System.Drawing.Point(3, 16)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(189, 21)
        Me.ComboBox1.TabIndex = 4
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(689, 423)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Soil reinforcements (geogrids etc)"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.PIC_Draw1)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox5.Location = New System.Drawing.Point(699, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(372, 455)
        Me.GroupBox5.TabIndex = 58
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Drawing"
        '
        'PIC_Draw1
        '
        Me.PIC_Draw1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PIC_Draw1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PIC_Draw1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PIC_Draw1.InitialImage = Nothing
        Me.PIC_Draw1.Location = New System.Drawing.Point(3, 16)
        Me.PIC_Draw1.Name = "PIC_Draw1"
        Me.PIC_Draw1.Size = New System.Drawing.Size(366, 436)
        Me.PIC_Draw1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PIC_Draw1.TabIndex = 1
        Me.PIC_Draw1.TabStop = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Panel4
        '
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel4.Location = New System.Drawing.Point(975, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(25, 40)
        Me.Panel4.TabIndex = 55
        Me.Panel4.Text = "Panel4"
        '
        'FRM_MseWall
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1071, 495)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_MseWall"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Mechanically stabilized earth wall (edit properties)"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.PAN_BOT.ResumeLayout(False)
        Me.PAN_BOT.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.PAN_Top.ResumeLayout(False)
        Me.PAN_Top.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.PAN_Footing.ResumeLayout(False)
        Me.PAN_Footing.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GRB_Type1_Blocks.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_Type1_CblockA.ResumeLayout(False)
        Me.GRB_Type1_CblockA.PerformLayout()
        Me.GRB_Type_0.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.PIC_Draw1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Type As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ztop As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Xtop As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_Zbot As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Xbot As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PAN_Top As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_BOT As System.Windows.Forms.Panel
    Friend WithEvents CHK_ReinforcementIsR As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_Footing As System.Windows.Forms.Panel
    Friend WithEvents TXT_FootT As System.Windows.Forms.TextBox
    Friend WithEvents TXT_FootB As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_AlphaBase As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CHK_UseConcreteFooting As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_Type_0 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_EditSlab As Elegant.Ui.Button
    Friend WithEvents GRB_Type1_CblockA As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_CblockL As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TXT_CblockH As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_Cblock_Weight As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents LAB_W As System.Windows.Forms.Label
    Friend WithEvents TXT_g_block As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LAB_g As System.Windows.Forms.Label
    Friend WithEvents CHK_Blocks_CustomEdit As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_Type1_Blocks As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents COL_nBlock As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_H As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Width As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_BaseEL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TXT_BotWidth As System.Windows.Forms.TextBox
    Friend WithEvents LAB_BotWidth As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TXT_TopWidth As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents LAB_TopWidth As System.Windows.Forms.Label
    Friend WithEvents PIC_Draw1 As System.Windows.Forms.PictureBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel4 As Elegant.Ui.Panel
End Class
End Namespace
