Namespace DEEPEX2014
Partial Class FRM_3Dwizard
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_3Dwizard))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GRB_FTAB = New System.Windows.Forms.GroupBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.LAB_TAB_FILE = New System.Windows.Forms.Label()
        Me.Button1 = New Elegant.Ui.Button()
        Me.GRB_Easy = New System.Windows.Forms.GroupBox()
        Me.PAN_CIRC = New System.Windows.Forms.Panel()
        Me.TXT_R = New Elegant.Ui.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_Rsegs = New Elegant.Ui.TextBox()
        Me.PAN_RECT = New System.Windows.Forms.Panel()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_DX = New Elegant.Ui.TextBox()
        Me.TXT_Theta = New Elegant.Ui.TextBox()
        Me.TXT_DY = New Elegant.Ui.TextBox()
        Me.RB_Circ = New Elegant.Ui.RadioButton()
        Me.RB_Rect = New Elegant.Ui.RadioButton()
        Me.TXT_Z = New Elegant.Ui.TextBox()
        Me.TXT_Y = New Elegant.Ui.TextBox()
        Me.TXT_X = New Elegant.Ui.TextBox()
        Me.CHK_NewPer = New Elegant.Ui.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTN_EditSurface = New Elegant.Ui.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_Per = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CBX_3DMODEL = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.PAN_USER_STRUT = New System.Windows.Forms.Panel()
        Me.BTN_EditStrutSec = New Elegant.Ui.Button()
        Me.CHK_UseHydraulicStrut = New Elegant.Ui.CheckBox()
        Me.CBX_STRUT_USER = New System.Windows.Forms.ComboBox()
        Me.GRB_RECT_STRUTS = New System.Windows.Forms.GroupBox()
        Me.CHK_Force45DegStruts = New System.Windows.Forms.CheckBox()
        Me.PAN_CUSTOM_DX_DY_STRUT = New System.Windows.Forms.Panel()
        Me.DGV_DY_SUP = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_DX_SUP = New System.Windows.Forms.DataGridView()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHK_DefineStrutLocs = New System.Windows.Forms.CheckBox()
        Me.CHK_UseCustomStrutSec = New System.Windows.Forms.CheckBox()
        Me.CBX_DS = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PAN_HYD_WALERS = New System.Windows.Forms.Panel()
        Me.CBX_WalerSection = New Elegant.Ui.ComboBox()
        Me.BTN_EditHYDwale = New Elegant.Ui.Button()
        Me.CHK_useHYDwalers = New Elegant.Ui.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New Elegant.Ui.Label()
        Me.CBX_SPACE1 = New System.Windows.Forms.ComboBox()
        Me.Label4 = New Elegant.Ui.Label()
        Me.Label3 = New Elegant.Ui.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_WI = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Grb_AllWales = New System.Windows.Forms.GroupBox()
        Me.CHK_GenAllWales = New Elegant.Ui.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RB_NewWallPerimeter = New Elegant.Ui.RadioButton()
        Me.RB_UseExistingWallPerimeter = New Elegant.Ui.RadioButton()
        Me.CBX_WP = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.CHK_ResetEL = New Elegant.Ui.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RB_SUR2 = New Elegant.Ui.RadioButton()
        Me.RB_Sur0 = New Elegant.Ui.RadioButton()
        Me.CBX_SUR = New System.Windows.Forms.ComboBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.CBX_WallItemModelling = New System.Windows.Forms.ComboBox()
        Me.CHK_Unbalanced = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TXT_StageZero = New Elegant.Ui.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.BTN_Next = New Elegant.Ui.Button()
        Me.BTN_Previous = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GRB_FTAB.SuspendLayout()
        Me.GRB_Easy.SuspendLayout()
        Me.PAN_CIRC.SuspendLayout()
        Me.PAN_RECT.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.PAN_USER_STRUT.SuspendLayout()
        Me.GRB_RECT_STRUTS.SuspendLayout()
        Me.PAN_CUSTOM_DX_DY_STRUT.SuspendLayout()
        CType(Me.DGV_DY_SUP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGV_DX_SUP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.PAN_HYD_WALERS.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Grb_AllWales.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(647, 512)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GRB_FTAB)
        Me.TabPage1.Controls.Add(Me.GRB_Easy)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(639, 486)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. Perimeter to Use"
        '
        'GRB_FTAB
        '
        Me.GRB_FTAB.Controls.Add(Me.Label23)
        Me.GRB_FTAB.Controls.Add(Me.LAB_TAB_FILE)
        Me.GRB_FTAB.Controls.Add(Me.Button1)
        Me.GRB_FTAB.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_FTAB.Location = New System.Drawing.Point(3, 299)
        Me.GRB_FTAB.Name = "GRB_FTAB"
        Me.GRB_FTAB.Size = New System.Drawing.Size(633, 91)
        Me.GRB_FTAB.TabIndex = 4
        Me.GRB_FTAB.TabStop = False
        Me.GRB_FTAB.Text = "Import TAB file with coordinates (clockwise)"
        '
        'Label23
        '
        Me.Label23.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label23.Location = New System.Drawing.Point(3, 59)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(627, 29)
        Me.Label23.TabIndex = 26
        Me.Label23.Text = "File format needs header line (Name x y z or x y z) and then text in:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Name  x  y  z" & _
    "      or  x  y  z " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " "
        '
        'LAB_TAB_FILE
        '
        Me.LAB_TAB_FILE.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_TAB_FILE.Location = New System.Drawing.Point(9, 16)
        Me.LAB_TAB_FILE.Name = "LAB_TAB_FILE"
        Me.LAB_TAB_FILE.Size = New System.Drawing.Size(393, 43)
        Me.LAB_TAB_FILE.TabIndex = 25
        '
        'Button1
        '
        Me.Button1.Id = "0a181249-dec3-4eb6-80bd-e36db13c2dc0"
        Me.Button1.Location = New System.Drawing.Point(405, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 23)
        Me.Button1.TabIndex = 24
        Me.Button1.Text = "Select file"
        '
        'GRB_Easy
        '
        Me.GRB_Easy.Controls.Add(Me.PAN_CIRC)
        Me.GRB_Easy.Controls.Add(Me.PAN_RECT)
        Me.GRB_Easy.Controls.Add(Me.RB_Circ)
        Me.GRB_Easy.Controls.Add(Me.RB_Rect)
        Me.GRB_Easy.Controls.Add(Me.TXT_Z)
        Me.GRB_Easy.Controls.Add(Me.TXT_Y)
        Me.GRB_Easy.Controls.Add(Me.TXT_X)
        Me.GRB_Easy.Controls.Add(Me.CHK_NewPer)
        Me.GRB_Easy.Controls.Add(Me.Label12)
        Me.GRB_Easy.Controls.Add(Me.Label11)
        Me.GRB_Easy.Controls.Add(Me.Label10)
        Me.GRB_Easy.Controls.Add(Me.Label9)
        Me.GRB_Easy.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Easy.Enabled = False
        Me.GRB_Easy.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Easy.Location = New System.Drawing.Point(3, 170)
        Me.GRB_Easy.Name = "GRB_Easy"
        Me.GRB_Easy.Size = New System.Drawing.Size(633, 129)
        Me.GRB_Easy.TabIndex = 1
        Me.GRB_Easy.TabStop = False
        Me.GRB_Easy.Text = "Option 2. Create a New 3D Perimeter and Nodes"
        '
        'PAN_CIRC
        '
        Me.PAN_CIRC.Controls.Add(Me.TXT_R)
        Me.PAN_CIRC.Controls.Add(Me.Label20)
        Me.PAN_CIRC.Controls.Add(Me.Label19)
        Me.PAN_CIRC.Controls.Add(Me.TXT_Rsegs)
        Me.PAN_CIRC.Enabled = False
        Me.PAN_CIRC.Location = New System.Drawing.Point(120, 94)
        Me.PAN_CIRC.Name = "PAN_CIRC"
        Me.PAN_CIRC.Size = New System.Drawing.Size(346, 26)
        Me.PAN_CIRC.TabIndex = 33
        Me.PAN_CIRC.Visible = False
        '
        'TXT_R
        '
        Me.TXT_R.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_R.Id = "fed002c3-f95a-46f5-b406-390a91ae7173"
        Me.TXT_R.Location = New System.Drawing.Point(27, 2)
        Me.TXT_R.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_R.Name = "TXT_R"
        Me.TXT_R.Size = New System.Drawing.Size(59, 21)
        Me.TXT_R.TabIndex = 28
        Me.TXT_R.Text = "5"
        Me.TXT_R.TextEditorWidth = 53
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(2, 6)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(22, 13)
        Me.Label20.TabIndex = 18
        Me.Label20.Text = "R"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(155, 5)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(106, 13)
        Me.Label19.TabIndex = 20
        Me.Label19.Text = "Number of Segments"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Rsegs
        '
        Me.TXT_Rsegs.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Rsegs.Id = "b2af10e5-8c50-409c-988a-258a477a21a7"
        Me.TXT_Rsegs.Location = New System.Drawing.Point(263, 2)
        Me.TXT_Rsegs.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Rsegs.Name = "TXT_Rsegs"
        Me.TXT_Rsegs.Size = New System.Drawing.Size(59, 21)
        Me.TXT_Rsegs.TabIndex = 29
        Me.TXT_Rsegs.Text = "12"
        Me.TXT_Rsegs.TextEditorWidth = 53
        '
        'PAN_RECT
        '
        Me.PAN_RECT.Controls.Add(Me.LAB_L2)
        Me.PAN_RECT.Controls.Add(Me.LAB_L1)
        Me.PAN_RECT.Controls.Add(Me.Label14)
        Me.PAN_RECT.Controls.Add(Me.Label13)
        Me.PAN_RECT.Controls.Add(Me.Label15)
        Me.PAN_RECT.Controls.Add(Me.Label16)
        Me.PAN_RECT.Controls.Add(Me.TXT_DX)
        Me.PAN_RECT.Controls.Add(Me.TXT_Theta)
        Me.PAN_RECT.Controls.Add(Me.TXT_DY)
        Me.PAN_RECT.Location = New System.Drawing.Point(120, 59)
        Me.PAN_RECT.Name = "PAN_RECT"
        Me.PAN_RECT.Size = New System.Drawing.Size(346, 33)
        Me.PAN_RECT.TabIndex = 32
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(206, 8)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(28, 13)
        Me.LAB_L2.TabIndex = 29
        Me.LAB_L2.Text = "deg"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(90, 7)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(28, 13)
        Me.LAB_L1.TabIndex = 28
        Me.LAB_L1.Text = "deg"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(3, 7)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(22, 13)
        Me.Label14.TabIndex = 10
        Me.Label14.Text = "DX"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(116, 7)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(28, 13)
        Me.Label13.TabIndex = 12
        Me.Label13.Text = "DY"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label15.Location = New System.Drawing.Point(228, 7)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(33, 13)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "Q"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(304, 7)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(28, 13)
        Me.Label16.TabIndex = 15
        Me.Label16.Text = "deg"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_DX
        '
        Me.TXT_DX.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DX.Id = "748a7143-ad00-4a32-9df6-8d0bd6b790b6"
        Me.TXT_DX.Location = New System.Drawing.Point(27, 3)
        Me.TXT_DX.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_DX.Name = "TXT_DX"
        Me.TXT_DX.Size = New System.Drawing.Size(59, 21)
        Me.TXT_DX.TabIndex = 25
        Me.TXT_DX.Text = "30"
        Me.TXT_DX.TextEditorWidth = 53
        '
        'TXT_Theta
        '
        Me.TXT_Theta.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Theta.Id = "cca394bc-c915-473b-9778-0a947927beed"
        Me.TXT_Theta.Location = New System.Drawing.Point(264, 3)
        Me.TXT_Theta.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Theta.Name = "TXT_Theta"
        Me.TXT_Theta.Size = New System.Drawing.Size(38, 21)
        Me.TXT_Theta.TabIndex = 27
        Me.TXT_Theta.Text = "0"
        Me.TXT_Theta.TextEditorWidth = 32
        '
        'TXT_DY
        '
        Me.TXT_DY.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DY.Id = "0d6e1a20-cb1f-499c-9646-906410271914"
        Me.TXT_DY.Location = New System.Drawing.Point(146, 3)
        Me.TXT_DY.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_DY.Name = "TXT_DY"
        Me.TXT_DY.Size = New System.Drawing.Size(59, 21)
        Me.TXT_DY.TabIndex = 26
        Me.TXT_DY.Text = "30"
        Me.TXT_DY.TextEditorWidth = 53
        '
        'RB_Circ
        '
        Me.RB_Circ.Id = "6ad2b75f-e3e7-4626-9d29-23500160c7f6"
        Me.RB_Circ.Location = New System.Drawing.Point(7, 99)
        Me.RB_Circ.Name = "RB_Circ"
        Me.RB_Circ.RadioGroupName = "ShapeGroup"
        Me.RB_Circ.Size = New System.Drawing.Size(113, 16)
        Me.RB_Circ.TabIndex = 31
        Me.RB_Circ.Text = "Circular Shape"
        '
        'RB_Rect
        '
        Me.RB_Rect.Checked = True
        Me.RB_Rect.Id = "14f3158f-a829-44d0-bd04-fb0425cef374"
        Me.RB_Rect.Location = New System.Drawing.Point(7, 64)
        Me.RB_Rect.Name = "RB_Rect"
        Me.RB_Rect.RadioGroupName = "ShapeGroup"
        Me.RB_Rect.Size = New System.Drawing.Size(113, 16)
        Me.RB_Rect.TabIndex = 30
        Me.RB_Rect.Text = "Rectangular Shape"
        '
        'TXT_Z
        '
        Me.TXT_Z.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Z.Id = "e3363ae8-f2e5-4733-a4d3-8042a7bf778b"
        Me.TXT_Z.Location = New System.Drawing.Point(384, 33)
        Me.TXT_Z.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(59, 21)
        Me.TXT_Z.TabIndex = 24
        Me.TXT_Z.Text = "0"
        Me.TXT_Z.TextEditorWidth = 53
        '
        'TXT_Y
        '
        Me.TXT_Y.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Y.Id = "9a52022d-5503-45ff-9c5f-088f75306836"
        Me.TXT_Y.Location = New System.Drawing.Point(266, 33)
        Me.TXT_Y.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Y.Name = "TXT_Y"
        Me.TXT_Y.Size = New System.Drawing.Size(59, 21)
        Me.TXT_Y.TabIndex = 23
        Me.TXT_Y.Text = "0"
        Me.TXT_Y.TextEditorWidth = 53
        '
        'TXT_X
        '
        Me.TXT_X.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_X.Id = "bfe89ee3-0cc5-481f-9aa6-ec74be196b20"
        Me.TXT_X.Location = New System.Drawing.Point(147, 33)
        Me.TXT_X.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(59, 21)
        Me.TXT_X.TabIndex = 22
        Me.TXT_X.Text = "0"
        Me.TXT_X.TextEditorWidth = 53
        '
        'CHK_NewPer
        '
        Me.CHK_NewPer.Id = "e38be58e-e4ff-4202-b101-06b47c8a382c"
        Me.CHK_NewPer.Location = New System.Drawing.Point(7, 16)
        Me.CHK_NewPer.Name = "CHK_NewPer"
        Me.CHK_NewPer.Size = New System.Drawing.Size(398, 17)
        Me.CHK_NewPer.TabIndex = 21
        Me.CHK_NewPer.Text = "Generate a new Perimeter (and Nodes)"
        Me.CHK_NewPer.Visible = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(352, 37)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 13)
        Me.Label12.TabIndex = 7
        Me.Label12.Text = "Z"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(234, 37)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(28, 13)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Y"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(111, 37)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 13)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "X"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(4, 37)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(84, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "Reference Point"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BTN_EditSurface)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.CBX_Per)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(3, 127)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(633, 43)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Option 1. Select and Existing 3D Perimeter to Use"
        '
        'BTN_EditSurface
        '
        Me.BTN_EditSurface.Id = "e9be459f-0d6d-4f71-9bf2-ca4f2e003bd1"
        Me.BTN_EditSurface.Location = New System.Drawing.Point(408, 16)
        Me.BTN_EditSurface.Name = "BTN_EditSurface"
        Me.BTN_EditSurface.Size = New System.Drawing.Size(61, 23)
        Me.BTN_EditSurface.TabIndex = 23
        Me.BTN_EditSurface.Text = "Edit"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 18)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(113, 17)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "3D Perimeter"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Per
        '
        Me.CBX_Per.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Per.Enabled = False
        Me.CBX_Per.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_Per.FormattingEnabled = True
        Me.CBX_Per.Location = New System.Drawing.Point(120, 16)
        Me.CBX_Per.Name = "CBX_Per"
        Me.CBX_Per.Size = New System.Drawing.Size(285, 21)
        Me.CBX_Per.TabIndex = 21
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CBX_3DMODEL)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(633, 124)
        Me.GroupBox6.TabIndex = 3
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "A. How do you want to create a 3D model?"
        '
        'CBX_3DMODEL
        '
        Me.CBX_3DMODEL.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_3DMODEL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_3DMODEL.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_3DMODEL.FormattingEnabled = True
        Me.CBX_3DMODEL.Items.AddRange(New Object() {"Generate a standard shape (rectangular) by modifying the selected perimeter", "Use the existing perimeter to create an arbitrary excavation", "Import points from a TAB delimited file and modify the selected perimeter", "Import points from a TAB delimeted file and create a new wall perimeter"})
        Me.CBX_3DMODEL.Location = New System.Drawing.Point(3, 16)
        Me.CBX_3DMODEL.Name = "CBX_3DMODEL"
        Me.CBX_3DMODEL.Size = New System.Drawing.Size(627, 21)
        Me.CBX_3DMODEL.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(627, 63)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.PAN_USER_STRUT)
        Me.TabPage3.Controls.Add(Me.GRB_RECT_STRUTS)
        Me.TabPage3.Controls.Add(Me.CHK_UseCustomStrutSec)
        Me.TabPage3.Controls.Add(Me.CBX_DS)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Controls.Add(Me.Label22)
        Me.TabPage3.Controls.Add(Me.Label21)
        Me.TabPage3.Controls.Add(Me.CBX_SPACE1)
        Me.TabPage3.Controls.Add(Me.Label4)
        Me.TabPage3.Controls.Add(Me.Label3)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.CBX_WI)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(639, 486)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "2. Design Section"
        '
        'PAN_USER_STRUT
        '
        Me.PAN_USER_STRUT.Controls.Add(Me.BTN_EditStrutSec)
        Me.PAN_USER_STRUT.Controls.Add(Me.CHK_UseHydraulicStrut)
        Me.PAN_USER_STRUT.Controls.Add(Me.CBX_STRUT_USER)
        Me.PAN_USER_STRUT.Location = New System.Drawing.Point(326, 121)
        Me.PAN_USER_STRUT.Name = "PAN_USER_STRUT"
        Me.PAN_USER_STRUT.Size = New System.Drawing.Size(250, 52)
        Me.PAN_USER_STRUT.TabIndex = 37
        Me.PAN_USER_STRUT.Visible = False
        '
        'BTN_EditStrutSec
        '
        Me.BTN_EditStrutSec.Id = "391f99da-6be4-45a7-815d-da9d14fb7f23"
        Me.BTN_EditStrutSec.Location = New System.Drawing.Point(190, 23)
        Me.BTN_EditStrutSec.Name = "BTN_EditStrutSec"
        Me.BTN_EditStrutSec.Size = New System.Drawing.Size(60, 23)
        Me.BTN_EditStrutSec.TabIndex = 38
        Me.BTN_EditStrutSec.Text = "Edit"
        '
        'CHK_UseHydraulicStrut
        '
        Me.CHK_UseHydraulicStrut.Id = "99b1b990-524f-4d41-993d-b13cb5a14568"
        Me.CHK_UseHydraulicStrut.Location = New System.Drawing.Point(4, 3)
        Me.CHK_UseHydraulicStrut.Name = "CHK_UseHydraulicStrut"
        Me.CHK_UseHydraulicStrut.Size = New System.Drawing.Size(128, 21)
        Me.CHK_UseHydraulicStrut.TabIndex = 37
        Me.CHK_UseHydraulicStrut.Text = "Use hydraulic strut"
        Me.CHK_UseHydraulicStrut.WordWrap = True
        '
        'CBX_STRUT_USER
        '
        Me.CBX_STRUT_USER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_STRUT_USER.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_STRUT_USER.FormattingEnabled = True
        Me.CBX_STRUT_USER.Location = New System.Drawing.Point(0, 24)
        Me.CBX_STRUT_USER.Name = "CBX_STRUT_USER"
        Me.CBX_STRUT_USER.Size = New System.Drawing.Size(187, 21)
        Me.CBX_STRUT_USER.TabIndex = 36
        '
        'GRB_RECT_STRUTS
        '
        Me.GRB_RECT_STRUTS.Controls.Add(Me.CHK_Force45DegStruts)
        Me.GRB_RECT_STRUTS.Controls.Add(Me.PAN_CUSTOM_DX_DY_STRUT)
        Me.GRB_RECT_STRUTS.Controls.Add(Me.CHK_DefineStrutLocs)
        Me.GRB_RECT_STRUTS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_RECT_STRUTS.Location = New System.Drawing.Point(0, 229)
        Me.GRB_RECT_STRUTS.Name = "GRB_RECT_STRUTS"
        Me.GRB_RECT_STRUTS.Size = New System.Drawing.Size(639, 180)
        Me.GRB_RECT_STRUTS.TabIndex = 32
        Me.GRB_RECT_STRUTS.TabStop = False
        Me.GRB_RECT_STRUTS.Text = "Rectangular shape - Strut Locations"
        '
        'CHK_Force45DegStruts
        '
        Me.CHK_Force45DegStruts.AutoSize = True
        Me.CHK_Force45DegStruts.Checked = True
        Me.CHK_Force45DegStruts.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_Force45DegStruts.Location = New System.Drawing.Point(278, 17)
        Me.CHK_Force45DegStruts.Name = "CHK_Force45DegStruts"
        Me.CHK_Force45DegStruts.Size = New System.Drawing.Size(176, 17)
        Me.CHK_Force45DegStruts.TabIndex = 36
        Me.CHK_Force45DegStruts.Text = "All diagonal struts at 45 degrees"
        Me.CHK_Force45DegStruts.UseVisualStyleBackColor = True
        '
        'PAN_CUSTOM_DX_DY_STRUT
        '
        Me.PAN_CUSTOM_DX_DY_STRUT.Controls.Add(Me.DGV_DY_SUP)
        Me.PAN_CUSTOM_DX_DY_STRUT.Controls.Add(Me.DGV_DX_SUP)
        Me.PAN_CUSTOM_DX_DY_STRUT.Location = New System.Drawing.Point(5, 36)
        Me.PAN_CUSTOM_DX_DY_STRUT.Name = "PAN_CUSTOM_DX_DY_STRUT"
        Me.PAN_CUSTOM_DX_DY_STRUT.Size = New System.Drawing.Size(423, 143)
        Me.PAN_CUSTOM_DX_DY_STRUT.TabIndex = 35
        Me.PAN_CUSTOM_DX_DY_STRUT.Visible = False
        '
        'DGV_DY_SUP
        '
        Me.DGV_DY_SUP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_DY_SUP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1})
        Me.DGV_DY_SUP.Location = New System.Drawing.Point(185, 6)
        Me.DGV_DY_SUP.Name = "DGV_DY_SUP"
        Me.DGV_DY_SUP.Size = New System.Drawing.Size(171, 132)
        Me.DGV_DY_SUP.TabIndex = 34
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "DY from start"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGV_DX_SUP
        '
        Me.DGV_DX_SUP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_DX_SUP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X})
        Me.DGV_DX_SUP.Location = New System.Drawing.Point(5, 6)
        Me.DGV_DX_SUP.Name = "DGV_DX_SUP"
        Me.DGV_DX_SUP.Size = New System.Drawing.Size(162, 132)
        Me.DGV_DX_SUP.TabIndex = 33
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "DX from start"
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CHK_DefineStrutLocs
        '
        Me.CHK_DefineStrutLocs.AutoSize = True
        Me.CHK_DefineStrutLocs.Location = New System.Drawing.Point(10, 19)
        Me.CHK_DefineStrutLocs.Name = "CHK_DefineStrutLocs"
        Me.CHK_DefineStrutLocs.Size = New System.Drawing.Size(230, 17)
        Me.CHK_DefineStrutLocs.TabIndex = 32
        Me.CHK_DefineStrutLocs.Text = "Define strut locations from waler start points"
        Me.CHK_DefineStrutLocs.UseVisualStyleBackColor = True
        '
        'CHK_UseCustomStrutSec
        '
        Me.CHK_UseCustomStrutSec.Location = New System.Drawing.Point(326, 97)
        Me.CHK_UseCustomStrutSec.Name = "CHK_UseCustomStrutSec"
        Me.CHK_UseCustomStrutSec.Size = New System.Drawing.Size(250, 24)
        Me.CHK_UseCustomStrutSec.TabIndex = 35
        Me.CHK_UseCustomStrutSec.Text = "Define strut section for waler supports"
        Me.CHK_UseCustomStrutSec.UseVisualStyleBackColor = True
        '
        'CBX_DS
        '
        Me.CBX_DS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DS.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_DS.FormattingEnabled = True
        Me.CBX_DS.Location = New System.Drawing.Point(131, 8)
        Me.CBX_DS.Name = "CBX_DS"
        Me.CBX_DS.Size = New System.Drawing.Size(262, 21)
        Me.CBX_DS.TabIndex = 20
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.PAN_HYD_WALERS)
        Me.GroupBox5.Controls.Add(Me.CHK_useHYDwalers)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox5.Location = New System.Drawing.Point(0, 409)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(639, 77)
        Me.GroupBox5.TabIndex = 30
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Wale section"
        '
        'PAN_HYD_WALERS
        '
        Me.PAN_HYD_WALERS.Controls.Add(Me.CBX_WalerSection)
        Me.PAN_HYD_WALERS.Controls.Add(Me.BTN_EditHYDwale)
        Me.PAN_HYD_WALERS.Location = New System.Drawing.Point(30, 36)
        Me.PAN_HYD_WALERS.Name = "PAN_HYD_WALERS"
        Me.PAN_HYD_WALERS.Size = New System.Drawing.Size(309, 29)
        Me.PAN_HYD_WALERS.TabIndex = 34
        Me.PAN_HYD_WALERS.Visible = False
        '
        'CBX_WalerSection
        '
        Me.CBX_WalerSection.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_WalerSection.Editable = False
        Me.CBX_WalerSection.FormattingEnabled = False
        Me.CBX_WalerSection.Id = "d54c7766-8246-4254-acf5-98357576c775"
        Me.CBX_WalerSection.Location = New System.Drawing.Point(117, 4)
        Me.CBX_WalerSection.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.CBX_WalerSection.Name = "CBX_WalerSection"
        Me.CBX_WalerSection.Size = New System.Drawing.Size(191, 21)
        Me.CBX_WalerSection.TabIndex = 35
        Me.CBX_WalerSection.TextEditorWidth = 172
        '
        'BTN_EditHYDwale
        '
        Me.BTN_EditHYDwale.Id = "dd57e62b-f6ac-442b-85fe-72d34324f0fe"
        Me.BTN_EditHYDwale.Location = New System.Drawing.Point(10, 3)
        Me.BTN_EditHYDwale.Name = "BTN_EditHYDwale"
        Me.BTN_EditHYDwale.Size = New System.Drawing.Size(104, 23)
        Me.BTN_EditHYDwale.TabIndex = 34
        Me.BTN_EditHYDwale.Text = "Edit"
        '
        'CHK_useHYDwalers
        '
        Me.CHK_useHYDwalers.Id = "082ba196-0078-495e-b909-02929ccf3a23"
        Me.CHK_useHYDwalers.Location = New System.Drawing.Point(30, 12)
        Me.CHK_useHYDwalers.Name = "CHK_useHYDwalers"
        Me.CHK_useHYDwalers.Size = New System.Drawing.Size(128, 21)
        Me.CHK_useHYDwalers.TabIndex = 33
        Me.CHK_useHYDwalers.Text = "Use hydraulic walers"
        Me.CHK_useHYDwalers.WordWrap = True
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(168, 126)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(152, 13)
        Me.Label22.TabIndex = 29
        Me.Label22.Text = "% of Support spacing"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(11, 100)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(230, 20)
        Me.Label21.TabIndex = 27
        Me.Label21.Text = "Location of first strut from corner"
        Me.Label21.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_SPACE1
        '
        Me.CBX_SPACE1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_SPACE1.FormattingEnabled = True
        Me.CBX_SPACE1.Items.AddRange(New Object() {"25", "50", "75", "100"})
        Me.CBX_SPACE1.Location = New System.Drawing.Point(11, 122)
        Me.CBX_SPACE1.Name = "CBX_SPACE1"
        Me.CBX_SPACE1.Size = New System.Drawing.Size(151, 21)
        Me.CBX_SPACE1.TabIndex = 26
        Me.CBX_SPACE1.Text = "50"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(56, 36)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 20)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Wall"
        Me.Label4.TextAlignment = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(20, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(108, 20)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Design Section"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(8, 59)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(568, 40)
        Me.Label5.TabIndex = 23
        Me.Label5.Text = resources.GetString("Label5.Text")
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'CBX_WI
        '
        Me.CBX_WI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WI.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_WI.FormattingEnabled = True
        Me.CBX_WI.Location = New System.Drawing.Point(131, 35)
        Me.CBX_WI.Name = "CBX_WI"
        Me.CBX_WI.Size = New System.Drawing.Size(145, 21)
        Me.CBX_WI.TabIndex = 22
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.Grb_AllWales)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(629, 476)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "3. Wall Perimeter"
        '
        'Grb_AllWales
        '
        Me.Grb_AllWales.Controls.Add(Me.CHK_GenAllWales)
        Me.Grb_AllWales.Controls.Add(Me.Label18)
        Me.Grb_AllWales.Enabled = False
        Me.Grb_AllWales.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Grb_AllWales.Location = New System.Drawing.Point(6, 118)
        Me.Grb_AllWales.Name = "Grb_AllWales"
        Me.Grb_AllWales.Size = New System.Drawing.Size(547, 130)
        Me.Grb_AllWales.TabIndex = 3
        Me.Grb_AllWales.TabStop = False
        Me.Grb_AllWales.Text = "Wale Segments"
        '
        'CHK_GenAllWales
        '
        Me.CHK_GenAllWales.Checked = True
        Me.CHK_GenAllWales.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_GenAllWales.Id = "bdc8c019-26be-4ee0-a02d-75ac3494c169"
        Me.CHK_GenAllWales.Location = New System.Drawing.Point(7, 16)
        Me.CHK_GenAllWales.Name = "CHK_GenAllWales"
        Me.CHK_GenAllWales.Size = New System.Drawing.Size(419, 41)
        Me.CHK_GenAllWales.TabIndex = 2
        Me.CHK_GenAllWales.Text = "Generate individual wale segments instead of a wale segment that is defined by the" & _
    " wall perimeter. "
        Me.CHK_GenAllWales.WordWrap = True
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(2, 57)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(397, 40)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = resources.GetString("Label18.Text")
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(7, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(544, 40)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_NewWallPerimeter)
        Me.GroupBox1.Controls.Add(Me.RB_UseExistingWallPerimeter)
        Me.GroupBox1.Controls.Add(Me.CBX_WP)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(550, 68)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "3. Select which wall perimeter to use"
        '
        'RB_NewWallPerimeter
        '
        Me.RB_NewWallPerimeter.Id = "94985f82-df4e-4e5c-be5f-104089ee0af8"
        Me.RB_NewWallPerimeter.Location = New System.Drawing.Point(7, 44)
        Me.RB_NewWallPerimeter.Name = "RB_NewWallPerimeter"
        Me.RB_NewWallPerimeter.RadioGroupName = "PerimGroup"
        Me.RB_NewWallPerimeter.Size = New System.Drawing.Size(163, 16)
        Me.RB_NewWallPerimeter.TabIndex = 4
        Me.RB_NewWallPerimeter.Text = "Create a new wall perimeter"
        '
        'RB_UseExistingWallPerimeter
        '
        Me.RB_UseExistingWallPerimeter.Checked = True
        Me.RB_UseExistingWallPerimeter.Id = "fe2bdf4f-b1f4-4a14-be7d-ff6c9513ef91"
        Me.RB_UseExistingWallPerimeter.Location = New System.Drawing.Point(7, 22)
        Me.RB_UseExistingWallPerimeter.Name = "RB_UseExistingWallPerimeter"
        Me.RB_UseExistingWallPerimeter.RadioGroupName = "PerimGroup"
        Me.RB_UseExistingWallPerimeter.Size = New System.Drawing.Size(162, 16)
        Me.RB_UseExistingWallPerimeter.TabIndex = 3
        Me.RB_UseExistingWallPerimeter.Text = "Modify existing wall perimeter"
        '
        'CBX_WP
        '
        Me.CBX_WP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WP.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_WP.FormattingEnabled = True
        Me.CBX_WP.Location = New System.Drawing.Point(172, 18)
        Me.CBX_WP.Name = "CBX_WP"
        Me.CBX_WP.Size = New System.Drawing.Size(234, 21)
        Me.CBX_WP.TabIndex = 2
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.CHK_ResetEL)
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Controls.Add(Me.GroupBox3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(629, 476)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "4. Topographical"
        '
        'CHK_ResetEL
        '
        Me.CHK_ResetEL.Checked = True
        Me.CHK_ResetEL.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_ResetEL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_ResetEL.Id = "28c68939-9a9b-45c0-a83f-56b1432346df"
        Me.CHK_ResetEL.Location = New System.Drawing.Point(9, 83)
        Me.CHK_ResetEL.Name = "CHK_ResetEL"
        Me.CHK_ResetEL.Size = New System.Drawing.Size(331, 23)
        Me.CHK_ResetEL.TabIndex = 36
        Me.CHK_ResetEL.Text = "Reset all Node and Variable Node Elevations"
        '
        'Label7
        '
        Me.Label7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label7.Location = New System.Drawing.Point(9, 106)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(408, 26)
        Me.Label7.TabIndex = 35
        Me.Label7.Text = "This option resets all fixed nodes to the top of wall elevation, and all variable " & _
    "nodes to the elevation at the left stage surface next to the wall"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RB_SUR2)
        Me.GroupBox3.Controls.Add(Me.RB_Sur0)
        Me.GroupBox3.Controls.Add(Me.CBX_SUR)
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(6, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(414, 68)
        Me.GroupBox3.TabIndex = 33
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "4.A. Excavation surface"
        '
        'RB_SUR2
        '
        Me.RB_SUR2.Id = "56762b39-8e6b-416a-80aa-263199a39c5a"
        Me.RB_SUR2.Location = New System.Drawing.Point(7, 44)
        Me.RB_SUR2.Name = "RB_SUR2"
        Me.RB_SUR2.RadioGroupName = "SurfGroup"
        Me.RB_SUR2.Size = New System.Drawing.Size(396, 16)
        Me.RB_SUR2.TabIndex = 34
        Me.RB_SUR2.Text = "Create a new 3D surface for the excavation (right surface levels are passed)"
        '
        'RB_Sur0
        '
        Me.RB_Sur0.Checked = True
        Me.RB_Sur0.Id = "af1b8c51-3b94-467e-b8ff-6f8397106bd0"
        Me.RB_Sur0.Location = New System.Drawing.Point(7, 22)
        Me.RB_Sur0.Name = "RB_Sur0"
        Me.RB_Sur0.RadioGroupName = "SurfGroup"
        Me.RB_Sur0.Size = New System.Drawing.Size(183, 16)
        Me.RB_Sur0.TabIndex = 33
        Me.RB_Sur0.Text = "Use existing 3D surface to modify"
        '
        'CBX_SUR
        '
        Me.CBX_SUR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SUR.Enabled = False
        Me.CBX_SUR.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.CBX_SUR.FormattingEnabled = True
        Me.CBX_SUR.Location = New System.Drawing.Point(193, 18)
        Me.CBX_SUR.Name = "CBX_SUR"
        Me.CBX_SUR.Size = New System.Drawing.Size(213, 21)
        Me.CBX_SUR.TabIndex = 32
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.CBX_WallItemModelling)
        Me.TabPage5.Controls.Add(Me.CHK_Unbalanced)
        Me.TabPage5.Controls.Add(Me.GroupBox4)
        Me.TabPage5.Controls.Add(Me.Label8)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(629, 476)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "5. OK"
        '
        'CBX_WallItemModelling
        '
        Me.CBX_WallItemModelling.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallItemModelling.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBX_WallItemModelling.FormattingEnabled = True
        Me.CBX_WallItemModelling.Items.AddRange(New Object() {"Simplified wall modelling with continuous walers", "Create bracing levels with anchors at each pile without any walers"})
        Me.CBX_WallItemModelling.Location = New System.Drawing.Point(11, 152)
        Me.CBX_WallItemModelling.Name = "CBX_WallItemModelling"
        Me.CBX_WallItemModelling.Size = New System.Drawing.Size(525, 24)
        Me.CBX_WallItemModelling.TabIndex = 19
        '
        'CHK_Unbalanced
        '
        Me.CHK_Unbalanced.AutoSize = True
        Me.CHK_Unbalanced.Location = New System.Drawing.Point(15, 115)
        Me.CHK_Unbalanced.Name = "CHK_Unbalanced"
        Me.CHK_Unbalanced.Size = New System.Drawing.Size(276, 17)
        Me.CHK_Unbalanced.TabIndex = 18
        Me.CHK_Unbalanced.Text = "Examine load paths for unbalanced axial waler forces"
        Me.CHK_Unbalanced.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TXT_StageZero)
        Me.GroupBox4.Controls.Add(Me.Label17)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(6, 50)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(443, 53)
        Me.GroupBox4.TabIndex = 17
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Initial Stage - For Activating Generated Wall"
        '
        'TXT_StageZero
        '
        Me.TXT_StageZero.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_StageZero.Id = "a28e6581-100b-4d39-afbd-ade08690df8d"
        Me.TXT_StageZero.Location = New System.Drawing.Point(101, 19)
        Me.TXT_StageZero.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_StageZero.Name = "TXT_StageZero"
        Me.TXT_StageZero.Size = New System.Drawing.Size(80, 21)
        Me.TXT_StageZero.TabIndex = 2
        Me.TXT_StageZero.Text = "0"
        Me.TXT_StageZero.TextEditorWidth = 74
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(7, 24)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(90, 13)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "Initial Stage No."
        '
        'Label8
        '
        Me.Label8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label8.Location = New System.Drawing.Point(8, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(412, 28)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Please note that selecting ok might totally change existing 3D data. These change" & _
    "s are irreversible (no undo).       Select OK To Generate the 3D Model."
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.AllowGlass = False
        Me.FormFrameSkinner1.Form = Me
        '
        'BTN_Next
        '
        Me.BTN_Next.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Next.Id = "2062a48e-04db-4e0d-9e20-987a67eb5a0b"
        Me.BTN_Next.Location = New System.Drawing.Point(572, 0)
        Me.BTN_Next.Name = "BTN_Next"
        Me.BTN_Next.Size = New System.Drawing.Size(75, 35)
        Me.BTN_Next.TabIndex = 6
        Me.BTN_Next.Text = "Next"
        '
        'BTN_Previous
        '
        Me.BTN_Previous.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Previous.Id = "12a61cab-d197-4d29-a3fd-13b9c5c054c9"
        Me.BTN_Previous.Location = New System.Drawing.Point(467, 0)
        Me.BTN_Previous.Name = "BTN_Previous"
        Me.BTN_Previous.Size = New System.Drawing.Size(75, 35)
        Me.BTN_Previous.TabIndex = 5
        Me.BTN_Previous.Text = "Previous"
        Me.BTN_Previous.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Previous)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Next)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 512)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(647, 35)
        Me.Panel1.TabIndex = 7
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(542, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(30, 35)
        Me.Panel2.TabIndex = 7
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'FRM_3Dwizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(647, 547)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3Dwizard"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "3D Model Wizard"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GRB_FTAB.ResumeLayout(False)
        Me.GRB_Easy.ResumeLayout(False)
        Me.GRB_Easy.PerformLayout()
        Me.PAN_CIRC.ResumeLayout(False)
        Me.PAN_CIRC.PerformLayout()
        Me.PAN_RECT.ResumeLayout(False)
        Me.PAN_RECT.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.PAN_USER_STRUT.ResumeLayout(False)
        Me.GRB_RECT_STRUTS.ResumeLayout(False)
        Me.GRB_RECT_STRUTS.PerformLayout()
        Me.PAN_CUSTOM_DX_DY_STRUT.ResumeLayout(False)
        CType(Me.DGV_DY_SUP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGV_DX_SUP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.PAN_HYD_WALERS.ResumeLayout(False)
        Me.PAN_HYD_WALERS.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Grb_AllWales.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
