Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_RedesignOptions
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CHK_IgnoreMinReinfocementCol = New System.Windows.Forms.CheckBox()
        Me.CBX_WLmax = New Elegant.Ui.ComboBox()
        Me.CBX_WLmin = New Elegant.Ui.ComboBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.LAB_D21 = New System.Windows.Forms.Label()
        Me.TXT_RED_DSslab = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.LAB_D20 = New System.Windows.Forms.Label()
        Me.TXT_RED_Dmax = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CHK_RED_IncreaseSlab = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHK_Sheet_KeepSameMan = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_RED_Dminus = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_RED_Dplus = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CHK_RED_KeepSame = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_RED_DL = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_RED_Lmin = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_RED_Lmax = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GRB_STR_KLR = New System.Windows.Forms.GroupBox()
        Me.TXT_STR_KLR = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TXT_RED_Dtp = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_RED_TpMin = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_RED_TpMax = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_RED_DR = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_RED_DPmin = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_RED_DpMax = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GRB_KeepSame = New System.Windows.Forms.GroupBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CHK_STR_KeepSame = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CBX_RSL_MAX = New Elegant.Ui.ComboBox()
        Me.CBX_RSL_MIN = New Elegant.Ui.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_RED_DS = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_RED_Smax = New System.Windows.Forms.TextBox()
        Me.TXT_RED_Smin = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.CHK_ApplyToAll = New System.Windows.Forms.CheckBox()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.GRB_STR_KLR.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GRB_KeepSame.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(363, 306)
        Me.TabControl1.TabIndex = 48
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(355, 280)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Walls"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CHK_IgnoreMinReinfocementCol)
        Me.GroupBox3.Controls.Add(Me.CBX_WLmax)
        Me.GroupBox3.Controls.Add(Me.CBX_WLmin)
        Me.GroupBox3.Controls.Add(Me.Label61)
        Me.GroupBox3.Controls.Add(Me.Label63)
        Me.GroupBox3.Controls.Add(Me.LAB_D21)
        Me.GroupBox3.Controls.Add(Me.TXT_RED_DSslab)
        Me.GroupBox3.Controls.Add(Me.Label25)
        Me.GroupBox3.Controls.Add(Me.LAB_D20)
        Me.GroupBox3.Controls.Add(Me.TXT_RED_Dmax)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.CHK_RED_IncreaseSlab)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 119)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(349, 158)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Concrete elements (diaphragm walls, concrete piles, etc)"
        '
        'CHK_IgnoreMinReinfocementCol
        '
        Me.CHK_IgnoreMinReinfocementCol.Location = New System.Drawing.Point(9, 114)
        Me.CHK_IgnoreMinReinfocementCol.Name = "CHK_IgnoreMinReinfocementCol"
        Me.CHK_IgnoreMinReinfocementCol.Size = New System.Drawing.Size(294, 34)
        Me.CHK_IgnoreMinReinfocementCol.TabIndex = 73
        Me.CHK_IgnoreMinReinfocementCol.Text = "Ignore min. column reinforcement requirements for circular sections"
        '
        'CBX_WLmax
        '
        Me.CBX_WLmax.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_WLmax.FormattingEnabled = False
        Me.CBX_WLmax.Id = "3c51fff5-550f-49f3-b6be-c372657ffc1b"
        Me.CBX_WLmax.Location = New System.Drawing.Point(218, 50)
        Me.CBX_WLmax.Name = "CBX_WLmax"
        Me.CBX_WLmax.Size = New System.Drawing.Size(59, 21)
        Me.CBX_WLmax.TabIndex = 72
        Me.CBX_WLmax.TextEditorWidth = 40
        '
        'CBX_WLmin
        '
        Me.CBX_WLmin.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_WLmin.FormattingEnabled = False
        Me.CBX_WLmin.Id = "30d02e50-6743-4bcc-9ac3-aeef333ee568"
        Me.CBX_WLmin.Location = New System.Drawing.Point(218, 19)
        Me.CBX_WLmin.Name = "CBX_WLmin"
        Me.CBX_WLmin.Size = New System.Drawing.Size(59, 21)
        Me.CBX_WLmin.TabIndex = 71
        Me.CBX_WLmin.TextEditorWidth = 40
        '
        'Label61
        '
        Me.Label61.Location = New System.Drawing.Point(63, 50)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(151, 19)
        Me.Label61.TabIndex = 70
        Me.Label61.Text = "Max Bar size"
        Me.Label61.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label63
        '
        Me.Label63.Location = New System.Drawing.Point(16, 19)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(198, 21)
        Me.Label63.TabIndex = 69
        Me.Label63.Text = "Min. Bar size"
        Me.Label63.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D21
        '
        Me.LAB_D21.Location = New System.Drawing.Point(269, 92)
        Me.LAB_D21.Name = "LAB_D21"
        Me.LAB_D21.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D21.TabIndex = 27
        Me.LAB_D21.Text = "in"
        Me.LAB_D21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LAB_D21.Visible = False
        '
        'TXT_RED_DSslab
        '
        Me.TXT_RED_DSslab.Enabled = False
        Me.TXT_RED_DSslab.Location = New System.Drawing.Point(222, 91)
        Me.TXT_RED_DSslab.Name = "TXT_RED_DSslab"
        Me.TXT_RED_DSslab.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_DSslab.TabIndex = 26
        Me.TXT_RED_DSslab.Text = "6"
        Me.TXT_RED_DSslab.Visible = False
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(198, 89)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(24, 26)
        Me.Label25.TabIndex = 25
        Me.Label25.Text = "DT"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label25.Visible = False
        '
        'LAB_D20
        '
        Me.LAB_D20.Location = New System.Drawing.Point(133, 95)
        Me.LAB_D20.Name = "LAB_D20"
        Me.LAB_D20.Size = New System.Drawing.Size(32, 16)
        Me.LAB_D20.TabIndex = 24
        Me.LAB_D20.Text = "in"
        Me.LAB_D20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LAB_D20.Visible = False
        '
        'TXT_RED_Dmax
        '
        Me.TXT_RED_Dmax.Enabled = False
        Me.TXT_RED_Dmax.Location = New System.Drawing.Point(81, 92)
        Me.TXT_RED_Dmax.Name = "TXT_RED_Dmax"
        Me.TXT_RED_Dmax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_Dmax.TabIndex = 23
        Me.TXT_RED_Dmax.Text = "60"
        Me.TXT_RED_Dmax.Visible = False
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(41, 92)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 16)
        Me.Label23.TabIndex = 22
        Me.Label23.Text = "Dmax"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label23.Visible = False
        '
        'CHK_RED_IncreaseSlab
        '
        Me.CHK_RED_IncreaseSlab.Location = New System.Drawing.Point(9, 72)
        Me.CHK_RED_IncreaseSlab.Name = "CHK_RED_IncreaseSlab"
        Me.CHK_RED_IncreaseSlab.Size = New System.Drawing.Size(294, 17)
        Me.CHK_RED_IncreaseSlab.TabIndex = 21
        Me.CHK_RED_IncreaseSlab.Text = "Increase Thickness if solution is not found"
        Me.CHK_RED_IncreaseSlab.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_Sheet_KeepSameMan)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 69)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(349, 50)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sheet pile options"
        '
        'CHK_Sheet_KeepSameMan
        '
        Me.CHK_Sheet_KeepSameMan.Location = New System.Drawing.Point(6, 14)
        Me.CHK_Sheet_KeepSameMan.Name = "CHK_Sheet_KeepSameMan"
        Me.CHK_Sheet_KeepSameMan.Size = New System.Drawing.Size(265, 34)
        Me.CHK_Sheet_KeepSameMan.TabIndex = 1
        Me.CHK_Sheet_KeepSameMan.Text = "Redesigned sheet pile must be from the same manufacturer"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_RED_Dminus)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TXT_RED_Dplus)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.CHK_RED_KeepSame)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(349, 66)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Steel Pile - Soldier piles - Sheet piles"
        '
        'TXT_RED_Dminus
        '
        Me.TXT_RED_Dminus.Location = New System.Drawing.Point(229, 34)
        Me.TXT_RED_Dminus.Name = "TXT_RED_Dminus"
        Me.TXT_RED_Dminus.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_Dminus.TabIndex = 14
        Me.TXT_RED_Dminus.Text = "1.5"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(165, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(64, 16)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "minus D-"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_Dplus
        '
        Me.TXT_RED_Dplus.Location = New System.Drawing.Point(78, 34)
        Me.TXT_RED_Dplus.Name = "TXT_RED_Dplus"
        Me.TXT_RED_Dplus.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_Dplus.TabIndex = 13
        Me.TXT_RED_Dplus.Text = "1.5"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(30, 34)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "plus D+"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_RED_KeepSame
        '
        Me.CHK_RED_KeepSame.Location = New System.Drawing.Point(6, 14)
        Me.CHK_RED_KeepSame.Name = "CHK_RED_KeepSame"
        Me.CHK_RED_KeepSame.Size = New System.Drawing.Size(200, 19)
        Me.CHK_RED_KeepSame.TabIndex = 15
        Me.CHK_RED_KeepSame.Text = "Keep section within limits"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox7)
        Me.TabPage2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(345, 270)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Tiebacks"
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox7.Controls.Add(Me.LAB_L3)
        Me.GroupBox7.Controls.Add(Me.TXT_RED_DL)
        Me.GroupBox7.Controls.Add(Me.Label15)
        Me.GroupBox7.Controls.Add(Me.LAB_L4)
        Me.GroupBox7.Controls.Add(Me.TXT_RED_Lmin)
        Me.GroupBox7.Controls.Add(Me.Label21)
        Me.GroupBox7.Controls.Add(Me.LAB_L5)
        Me.GroupBox7.Controls.Add(Me.TXT_RED_Lmax)
        Me.GroupBox7.Controls.Add(Me.Label22)
        Me.GroupBox7.Controls.Add(Me.Label26)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox7.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(339, 264)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Tieback length redesign options"
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(102, 96)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L3.TabIndex = 19
        Me.LAB_L3.Text = "ft"
        '
        'TXT_RED_DL
        '
        Me.TXT_RED_DL.Location = New System.Drawing.Point(62, 96)
        Me.TXT_RED_DL.Name = "TXT_RED_DL"
        Me.TXT_RED_DL.Size = New System.Drawing.Size(40, 20)
        Me.TXT_RED_DL.TabIndex = 18
        Me.TXT_RED_DL.Text = "10"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 96)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(56, 16)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "DL"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(102, 72)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L4.TabIndex = 16
        Me.LAB_L4.Text = "ft"
        '
        'TXT_RED_Lmin
        '
        Me.TXT_RED_Lmin.Location = New System.Drawing.Point(62, 72)
        Me.TXT_RED_Lmin.Name = "TXT_RED_Lmin"
        Me.TXT_RED_Lmin.Size = New System.Drawing.Size(40, 20)
        Me.TXT_RED_Lmin.TabIndex = 15
        Me.TXT_RED_Lmin.Text = "10"
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(6, 72)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(56, 16)
        Me.Label21.TabIndex = 14
        Me.Label21.Text = "Lmin"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(102, 48)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L5.TabIndex = 13
        Me.LAB_L5.Text = "ft"
        '
        'TXT_RED_Lmax
        '
        Me.TXT_RED_Lmax.Location = New System.Drawing.Point(62, 48)
        Me.TXT_RED_Lmax.Name = "TXT_RED_Lmax"
        Me.TXT_RED_Lmax.Size = New System.Drawing.Size(40, 20)
        Me.TXT_RED_Lmax.TabIndex = 12
        Me.TXT_RED_Lmax.Text = "50"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(6, 48)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(56, 16)
        Me.Label22.TabIndex = 11
        Me.Label22.Text = "Lmax"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(6, 16)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(192, 32)
        Me.Label26.TabIndex = 10
        Me.Label26.Text = "This parameters are used for redesigning tieback lengths tiebacks"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.GRB_STR_KLR)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Controls.Add(Me.GRB_KeepSame)
        Me.TabPage3.Controls.Add(Me.CHK_STR_KeepSame)
        Me.TabPage3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(345, 270)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Struts"
        '
        'GRB_STR_KLR
        '
        Me.GRB_STR_KLR.Controls.Add(Me.TXT_STR_KLR)
        Me.GRB_STR_KLR.Controls.Add(Me.Label29)
        Me.GRB_STR_KLR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_STR_KLR.Location = New System.Drawing.Point(0, 210)
        Me.GRB_STR_KLR.Name = "GRB_STR_KLR"
        Me.GRB_STR_KLR.Size = New System.Drawing.Size(345, 60)
        Me.GRB_STR_KLR.TabIndex = 8
        Me.GRB_STR_KLR.TabStop = False
        Me.GRB_STR_KLR.Text = "Max KL over R Limit"
        '
        'TXT_STR_KLR
        '
        Me.TXT_STR_KLR.Location = New System.Drawing.Point(216, 14)
        Me.TXT_STR_KLR.Name = "TXT_STR_KLR"
        Me.TXT_STR_KLR.Size = New System.Drawing.Size(48, 20)
        Me.TXT_STR_KLR.TabIndex = 4
        Me.TXT_STR_KLR.Text = "1.5"
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(130, 16)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(84, 16)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "max. KL/r"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TXT_RED_Dtp)
        Me.GroupBox5.Controls.Add(Me.Label14)
        Me.GroupBox5.Controls.Add(Me.TXT_RED_TpMin)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.TXT_RED_TpMax)
        Me.GroupBox5.Controls.Add(Me.Label17)
        Me.GroupBox5.Controls.Add(Me.TXT_RED_DR)
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.TXT_RED_DPmin)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.TXT_RED_DpMax)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(0, 83)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(345, 127)
        Me.GroupBox5.TabIndex = 7
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Redesigned Pipe Diameter and Dimension Limits"
        '
        'TXT_RED_Dtp
        '
        Me.TXT_RED_Dtp.Location = New System.Drawing.Point(216, 96)
        Me.TXT_RED_Dtp.Name = "TXT_RED_Dtp"
        Me.TXT_RED_Dtp.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_Dtp.TabIndex = 10
        Me.TXT_RED_Dtp.Text = ".125"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(48, 96)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(160, 16)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Wall thickness Increments DT"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_TpMin
        '
        Me.TXT_RED_TpMin.Location = New System.Drawing.Point(216, 72)
        Me.TXT_RED_TpMin.Name = "TXT_RED_TpMin"
        Me.TXT_RED_TpMin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_TpMin.TabIndex = 8
        Me.TXT_RED_TpMin.Text = ".375"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(152, 72)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(64, 16)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "TP_min"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_TpMax
        '
        Me.TXT_RED_TpMax.Location = New System.Drawing.Point(64, 72)
        Me.TXT_RED_TpMax.Name = "TXT_RED_TpMax"
        Me.TXT_RED_TpMax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_TpMax.TabIndex = 7
        Me.TXT_RED_TpMax.Text = "1.5"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(16, 72)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(48, 16)
        Me.Label17.TabIndex = 6
        Me.Label17.Text = "Tp_max"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_DR
        '
        Me.TXT_RED_DR.Location = New System.Drawing.Point(216, 40)
        Me.TXT_RED_DR.Name = "TXT_RED_DR"
        Me.TXT_RED_DR.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_DR.TabIndex = 4
        Me.TXT_RED_DR.Text = "2"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(72, 40)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(144, 16)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Diameter Increments DR"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_DPmin
        '
        Me.TXT_RED_DPmin.Location = New System.Drawing.Point(216, 16)
        Me.TXT_RED_DPmin.Name = "TXT_RED_DPmin"
        Me.TXT_RED_DPmin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_DPmin.TabIndex = 2
        Me.TXT_RED_DPmin.Text = "12"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(152, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(64, 16)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "DPmin"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_DpMax
        '
        Me.TXT_RED_DpMax.Location = New System.Drawing.Point(64, 16)
        Me.TXT_RED_DpMax.Name = "TXT_RED_DpMax"
        Me.TXT_RED_DpMax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_DpMax.TabIndex = 2
        Me.TXT_RED_DpMax.Text = "48"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(16, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(48, 16)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "DPmax"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_KeepSame
        '
        Me.GRB_KeepSame.Controls.Add(Me.TextBox1)
        Me.GRB_KeepSame.Controls.Add(Me.Label4)
        Me.GRB_KeepSame.Controls.Add(Me.TextBox2)
        Me.GRB_KeepSame.Controls.Add(Me.Label1)
        Me.GRB_KeepSame.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_KeepSame.Enabled = False
        Me.GRB_KeepSame.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_KeepSame.Location = New System.Drawing.Point(0, 35)
        Me.GRB_KeepSame.Name = "GRB_KeepSame"
        Me.GRB_KeepSame.Size = New System.Drawing.Size(345, 48)
        Me.GRB_KeepSame.TabIndex = 5
        Me.GRB_KeepSame.TabStop = False
        Me.GRB_KeepSame.Text = "Redesigned Section Depth for Database Sections"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(216, 16)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(48, 20)
        Me.TextBox1.TabIndex = 2
        Me.TextBox1.Text = "1.5"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(152, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "minus D-"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(64, 16)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(48, 20)
        Me.TextBox2.TabIndex = 2
        Me.TextBox2.Text = "1.5"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "plus D+"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_STR_KeepSame
        '
        Me.CHK_STR_KeepSame.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_STR_KeepSame.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CHK_STR_KeepSame.Location = New System.Drawing.Point(0, 0)
        Me.CHK_STR_KeepSame.Name = "CHK_STR_KeepSame"
        Me.CHK_STR_KeepSame.Size = New System.Drawing.Size(345, 35)
        Me.CHK_STR_KeepSame.TabIndex = 6
        Me.CHK_STR_KeepSame.Text = "Keep redesigned section depth within following limits from the selected section"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.GroupBox4)
        Me.TabPage4.Controls.Add(Me.GroupBox6)
        Me.TabPage4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(345, 270)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Slabs"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CBX_RSL_MAX)
        Me.GroupBox4.Controls.Add(Me.CBX_RSL_MIN)
        Me.GroupBox4.Controls.Add(Me.Label27)
        Me.GroupBox4.Controls.Add(Me.Label28)
        Me.GroupBox4.Controls.Add(Me.Label24)
        Me.GroupBox4.Controls.Add(Me.TextBox3)
        Me.GroupBox4.Controls.Add(Me.Label18)
        Me.GroupBox4.Controls.Add(Me.Label19)
        Me.GroupBox4.Controls.Add(Me.TextBox4)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.CheckBox2)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(0, 76)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(345, 194)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Slab thickness design"
        '
        'CBX_RSL_MAX
        '
        Me.CBX_RSL_MAX.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_RSL_MAX.FormattingEnabled = False
        Me.CBX_RSL_MAX.Id = "c4127bc2-40fd-423f-a59b-29891b3f3219"
        Me.CBX_RSL_MAX.Location = New System.Drawing.Point(216, 47)
        Me.CBX_RSL_MAX.Name = "CBX_RSL_MAX"
        Me.CBX_RSL_MAX.Size = New System.Drawing.Size(59, 21)
        Me.CBX_RSL_MAX.TabIndex = 76
        Me.CBX_RSL_MAX.TextEditorWidth = 40
        '
        'CBX_RSL_MIN
        '
        Me.CBX_RSL_MIN.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_RSL_MIN.FormattingEnabled = False
        Me.CBX_RSL_MIN.Id = "9af9912a-e7c0-4825-a755-1cf158cb69fb"
        Me.CBX_RSL_MIN.Location = New System.Drawing.Point(216, 16)
        Me.CBX_RSL_MIN.Name = "CBX_RSL_MIN"
        Me.CBX_RSL_MIN.Size = New System.Drawing.Size(59, 21)
        Me.CBX_RSL_MIN.TabIndex = 75
        Me.CBX_RSL_MIN.TextEditorWidth = 40
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(6, 47)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(206, 21)
        Me.Label27.TabIndex = 74
        Me.Label27.Text = "Max Bar size"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(14, 16)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(198, 21)
        Me.Label28.TabIndex = 73
        Me.Label28.Text = "Min. Bar size"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(142, 127)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(24, 16)
        Me.Label24.TabIndex = 13
        Me.Label24.Text = "in"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label24.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Enabled = False
        Me.TextBox3.Location = New System.Drawing.Point(94, 127)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(48, 20)
        Me.TextBox3.TabIndex = 12
        Me.TextBox3.Text = "1"
        Me.TextBox3.Visible = False
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(14, 119)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(80, 32)
        Me.Label18.TabIndex = 11
        Me.Label18.Text = "Thickness Increment DT"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label18.Visible = False
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(142, 95)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(24, 16)
        Me.Label19.TabIndex = 10
        Me.Label19.Text = "in"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label19.Visible = False
        '
        'TextBox4
        '
        Me.TextBox4.Enabled = False
        Me.TextBox4.Location = New System.Drawing.Point(94, 95)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(48, 20)
        Me.TextBox4.TabIndex = 9
        Me.TextBox4.Text = "24"
        Me.TextBox4.Visible = False
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(46, 95)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(48, 16)
        Me.Label20.TabIndex = 8
        Me.Label20.Text = "Dmax"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label20.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(6, 76)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(317, 20)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "If solution is not found then increase Slab Thickness"
        Me.CheckBox2.Visible = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.TXT_RED_DS)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.Label13)
        Me.GroupBox6.Controls.Add(Me.Label9)
        Me.GroupBox6.Controls.Add(Me.TXT_RED_Smax)
        Me.GroupBox6.Controls.Add(Me.TXT_RED_Smin)
        Me.GroupBox6.Controls.Add(Me.Label11)
        Me.GroupBox6.Controls.Add(Me.Label12)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(345, 76)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Reinforcement spacing optimizer"
        Me.GroupBox6.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(144, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 16)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "in"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RED_DS
        '
        Me.TXT_RED_DS.Location = New System.Drawing.Point(96, 49)
        Me.TXT_RED_DS.Name = "TXT_RED_DS"
        Me.TXT_RED_DS.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_DS.TabIndex = 8
        Me.TXT_RED_DS.Text = "1"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(264, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "in"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(144, 17)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 16)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "in"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 32)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Spacing Increment DS"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RED_Smax
        '
        Me.TXT_RED_Smax.Location = New System.Drawing.Point(216, 17)
        Me.TXT_RED_Smax.Name = "TXT_RED_Smax"
        Me.TXT_RED_Smax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_Smax.TabIndex = 4
        Me.TXT_RED_Smax.Text = "12"
        '
        'TXT_RED_Smin
        '
        Me.TXT_RED_Smin.Location = New System.Drawing.Point(96, 17)
        Me.TXT_RED_Smin.Name = "TXT_RED_Smin"
        Me.TXT_RED_Smin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_RED_Smin.TabIndex = 3
        Me.TXT_RED_Smin.Text = "4"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(168, 17)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 16)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Smax"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(48, 17)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(48, 16)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Smin"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_ApplyToAll)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 306)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(363, 33)
        Me.Panel1.TabIndex = 49
        Me.Panel1.Text = "Panel1"
        '
        'CHK_ApplyToAll
        '
        Me.CHK_ApplyToAll.AutoSize = True
        Me.CHK_ApplyToAll.Checked = True
        Me.CHK_ApplyToAll.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_ApplyToAll.Location = New System.Drawing.Point(4, 8)
        Me.CHK_ApplyToAll.Name = "CHK_ApplyToAll"
        Me.CHK_ApplyToAll.Size = New System.Drawing.Size(153, 17)
        Me.CHK_ApplyToAll.TabIndex = 24
        Me.CHK_ApplyToAll.Text = "Apply to all design sections"
        Me.CHK_ApplyToAll.UseVisualStyleBackColor = True
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "54b91831-ec46-47ad-8168-2a8b3b3879d0"
        Me.BTNCancel.Location = New System.Drawing.Point(251, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "2aebeb33-4307-4648-a43d-f4a3460a1214"
        Me.BTNOk.Location = New System.Drawing.Point(185, 2)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_RedesignOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(363, 339)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_RedesignOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Structural redesign options"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.GRB_STR_KLR.ResumeLayout(False)
        Me.GRB_STR_KLR.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GRB_KeepSame.ResumeLayout(False)
        Me.GRB_KeepSame.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_WLmax As Elegant.Ui.ComboBox
    Friend WithEvents CBX_WLmin As Elegant.Ui.ComboBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents LAB_D21 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_DSslab As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents LAB_D20 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_Dmax As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents CHK_RED_IncreaseSlab As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Sheet_KeepSameMan As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_RED_Dminus As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_Dplus As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CHK_RED_KeepSame As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_DL As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_Lmin As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_Lmax As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_RED_Dtp As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_TpMin As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_TpMax As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_DR As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_DPmin As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_DpMax As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GRB_KeepSame As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CHK_STR_KeepSame As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_RSL_MAX As Elegant.Ui.ComboBox
    Friend WithEvents CBX_RSL_MIN As Elegant.Ui.ComboBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_DS As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_RED_Smax As System.Windows.Forms.TextBox
    Friend WithEvents TXT_RED_Smin As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents CHK_ApplyToAll As System.Windows.Forms.CheckBox
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents GRB_STR_KLR As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_STR_KLR As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents CHK_IgnoreMinReinfocementCol As System.Windows.Forms.CheckBox
End Class
End Namespace
