Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SubwayStationEditor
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
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_EL_Water = New System.Windows.Forms.TextBox()
        Me.BTN_GEN = New Elegant.Ui.Button()
        Me.LAB_L9 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_ExcRock = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_TOP_EL = New System.Windows.Forms.TextBox()
        Me.TXT_ELbase = New System.Windows.Forms.TextBox()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_ST_INS = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_SHAPE = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GRB_RECT = New System.Windows.Forms.GroupBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Length = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Width = New System.Windows.Forms.TextBox()
        Me.GRB_CIRC = New System.Windows.Forms.GroupBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_R = New System.Windows.Forms.TextBox()
        Me.GRB_PTS = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_SHAPE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.PAN_SUP_ELUSER = New System.Windows.Forms.Panel()
        Me.DGV_SUP = New System.Windows.Forms.DataGridView()
        Me.COL_SUPEL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PAN_SUP_USER_H = New System.Windows.Forms.Panel()
        Me.CHK_PassSUPhToAll = New System.Windows.Forms.CheckBox()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_SUP_USER_H = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CBX_SUP_EL = New System.Windows.Forms.ComboBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_RockEmbed = New System.Windows.Forms.ComboBox()
        Me.CHK_WallEmbed_PassToALL = New System.Windows.Forms.CheckBox()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_WallEmbedRock = New System.Windows.Forms.TextBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.PAN_WALL_SEC = New System.Windows.Forms.Panel()
        Me.CBX_WallSection = New System.Windows.Forms.ComboBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PAN_WallTypeUser = New System.Windows.Forms.Panel()
        Me.CBX_WallType = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PAN_WALLTYP = New System.Windows.Forms.Panel()
        Me.CBX_WallMode = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.GRB_SOE = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox()
        Me.GRB_TUNNELS = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CBX_TunnelSection = New System.Windows.Forms.ComboBox()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_RECT.SuspendLayout()
        Me.GRB_CIRC.SuspendLayout()
        Me.GRB_PTS.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.PAN_SUP_ELUSER.SuspendLayout()
        CType(Me.DGV_SUP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_SUP_USER_H.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.PAN_WALL_SEC.SuspendLayout()
        Me.PAN_WallTypeUser.SuspendLayout()
        Me.PAN_WALLTYP.SuspendLayout()
        Me.GRB_SOE.SuspendLayout()
        Me.GRB_TUNNELS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 591)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(590, 34)
        Me.Panel3.TabIndex = 86
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "daf5cc06-4ca7-4250-b3f1-d0439222172e"
        Me.BTNOk.Location = New System.Drawing.Point(421, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(496, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "8166386b-beeb-4ac2-a4ff-bee126cce981"
        Me.BTNCancel.Location = New System.Drawing.Point(515, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.CBX_TYPE)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CBX_SHAPE)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(590, 73)
        Me.GroupBox1.TabIndex = 87
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Name and Basic Data"
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(465, 103)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L10.TabIndex = 95
        Me.LAB_L10.Text = "%"
        Me.LAB_L10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(304, 103)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(79, 16)
        Me.Label12.TabIndex = 94
        Me.Label12.Text = "El. Water"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_EL_Water
        '
        Me.TXT_EL_Water.Location = New System.Drawing.Point(388, 101)
        Me.TXT_EL_Water.Name = "TXT_EL_Water"
        Me.TXT_EL_Water.Size = New System.Drawing.Size(75, 20)
        Me.TXT_EL_Water.TabIndex = 93
        Me.TXT_EL_Water.Text = "0"
        '
        'BTN_GEN
        '
        Me.BTN_GEN.Id = "e3e61404-9ecf-4404-901d-b2ac9791fedb"
        Me.BTN_GEN.Location = New System.Drawing.Point(497, 45)
        Me.BTN_GEN.Name = "BTN_GEN"
        Me.BTN_GEN.Size = New System.Drawing.Size(50, 20)
        Me.BTN_GEN.TabIndex = 92
        Me.BTN_GEN.Text = "Ground"
        '
        'LAB_L9
        '
        Me.LAB_L9.Location = New System.Drawing.Point(465, 46)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L9.TabIndex = 91
        Me.LAB_L9.Text = "%"
        Me.LAB_L9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(2, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 16)
        Me.Label3.TabIndex = 88
        Me.Label3.Text = "Rock Exc."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ExcRock
        '
        Me.CBX_ExcRock.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ExcRock.FormattingEnabled = True
        Me.CBX_ExcRock.Items.AddRange(New Object() {"When rock is close adjust excavation level to top of rock", "Don't adjust excavation levels"})
        Me.CBX_ExcRock.Location = New System.Drawing.Point(82, 19)
        Me.CBX_ExcRock.Name = "CBX_ExcRock"
        Me.CBX_ExcRock.Size = New System.Drawing.Size(194, 21)
        Me.CBX_ExcRock.TabIndex = 87
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(304, 46)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(79, 16)
        Me.Label11.TabIndex = 90
        Me.Label11.Text = "Top El."
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(465, 74)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L4.TabIndex = 86
        Me.LAB_L4.Text = "%"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(304, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 16)
        Me.Label5.TabIndex = 85
        Me.Label5.Text = "El. Base"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TOP_EL
        '
        Me.TXT_TOP_EL.Location = New System.Drawing.Point(388, 44)
        Me.TXT_TOP_EL.Name = "TXT_TOP_EL"
        Me.TXT_TOP_EL.Size = New System.Drawing.Size(75, 20)
        Me.TXT_TOP_EL.TabIndex = 89
        Me.TXT_TOP_EL.Text = "0"
        '
        'TXT_ELbase
        '
        Me.TXT_ELbase.Location = New System.Drawing.Point(388, 72)
        Me.TXT_ELbase.Name = "TXT_ELbase"
        Me.TXT_ELbase.Size = New System.Drawing.Size(75, 20)
        Me.TXT_ELbase.TabIndex = 84
        Me.TXT_ELbase.Text = "0"
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(465, 20)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L5.TabIndex = 83
        Me.LAB_L5.Text = "%"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(304, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(79, 16)
        Me.Label17.TabIndex = 82
        Me.Label17.Text = "Station"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ST_INS
        '
        Me.TXT_ST_INS.Location = New System.Drawing.Point(388, 18)
        Me.TXT_ST_INS.Name = "TXT_ST_INS"
        Me.TXT_ST_INS.Size = New System.Drawing.Size(75, 20)
        Me.TXT_ST_INS.TabIndex = 81
        Me.TXT_ST_INS.Text = "0"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(7, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 16)
        Me.Label1.TabIndex = 72
        Me.Label1.Text = "Shape"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SHAPE
        '
        Me.CBX_SHAPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SHAPE.FormattingEnabled = True
        Me.CBX_SHAPE.Items.AddRange(New Object() {"Rectangular", "Circular", "User Defined"})
        Me.CBX_SHAPE.Location = New System.Drawing.Point(92, 45)
        Me.CBX_SHAPE.Name = "CBX_SHAPE"
        Me.CBX_SHAPE.Size = New System.Drawing.Size(194, 21)
        Me.CBX_SHAPE.TabIndex = 71
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(7, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(91, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(196, 20)
        Me.TXT_Name.TabIndex = 8
        '
        'GRB_RECT
        '
        Me.GRB_RECT.Controls.Add(Me.LAB_L2)
        Me.GRB_RECT.Controls.Add(Me.Label4)
        Me.GRB_RECT.Controls.Add(Me.TXT_Length)
        Me.GRB_RECT.Controls.Add(Me.LAB_L1)
        Me.GRB_RECT.Controls.Add(Me.Label2)
        Me.GRB_RECT.Controls.Add(Me.TXT_Width)
        Me.GRB_RECT.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_RECT.Location = New System.Drawing.Point(0, 264)
        Me.GRB_RECT.Name = "GRB_RECT"
        Me.GRB_RECT.Size = New System.Drawing.Size(590, 38)
        Me.GRB_RECT.TabIndex = 88
        Me.GRB_RECT.TabStop = False
        Me.GRB_RECT.Text = "2. Dimensions"
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(475, 14)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L2.TabIndex = 87
        Me.LAB_L2.Text = "%"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(314, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 16)
        Me.Label4.TabIndex = 86
        Me.Label4.Text = "Length"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Length
        '
        Me.TXT_Length.Location = New System.Drawing.Point(398, 12)
        Me.TXT_Length.Name = "TXT_Length"
        Me.TXT_Length.Size = New System.Drawing.Size(74, 20)
        Me.TXT_Length.TabIndex = 85
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(169, 16)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L1.TabIndex = 84
        Me.LAB_L1.Text = "%"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 16)
        Me.Label2.TabIndex = 72
        Me.Label2.Text = "Width"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Width
        '
        Me.TXT_Width.Location = New System.Drawing.Point(92, 14)
        Me.TXT_Width.Name = "TXT_Width"
        Me.TXT_Width.Size = New System.Drawing.Size(74, 20)
        Me.TXT_Width.TabIndex = 71
        '
        'GRB_CIRC
        '
        Me.GRB_CIRC.Controls.Add(Me.LAB_L3)
        Me.GRB_CIRC.Controls.Add(Me.Label7)
        Me.GRB_CIRC.Controls.Add(Me.TXT_R)
        Me.GRB_CIRC.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_CIRC.Location = New System.Drawing.Point(0, 302)
        Me.GRB_CIRC.Name = "GRB_CIRC"
        Me.GRB_CIRC.Size = New System.Drawing.Size(590, 41)
        Me.GRB_CIRC.TabIndex = 89
        Me.GRB_CIRC.TabStop = False
        Me.GRB_CIRC.Text = "2. Dimensions"
        Me.GRB_CIRC.Visible = False
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(169, 17)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L3.TabIndex = 84
        Me.LAB_L3.Text = "%"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(79, 16)
        Me.Label7.TabIndex = 72
        Me.Label7.Text = "Radius"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_R
        '
        Me.TXT_R.Location = New System.Drawing.Point(92, 15)
        Me.TXT_R.Name = "TXT_R"
        Me.TXT_R.Size = New System.Drawing.Size(74, 20)
        Me.TXT_R.TabIndex = 71
        '
        'GRB_PTS
        '
        Me.GRB_PTS.Controls.Add(Me.DGV)
        Me.GRB_PTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_PTS.Enabled = False
        Me.GRB_PTS.Location = New System.Drawing.Point(3, 3)
        Me.GRB_PTS.Name = "GRB_PTS"
        Me.GRB_PTS.Size = New System.Drawing.Size(576, 216)
        Me.GRB_PTS.TabIndex = 90
        Me.GRB_PTS.TabStop = False
        Me.GRB_PTS.Text = " Points"
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X, Me.COL_Y, Me.COL_SHAPE})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(570, 197)
        Me.DGV.TabIndex = 0
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "x"
        Me.COL_X.Name = "COL_X"
        '
        'COL_Y
        '
        Me.COL_Y.HeaderText = "y"
        Me.COL_Y.Name = "COL_Y"
        '
        'COL_SHAPE
        '
        Me.COL_SHAPE.HeaderText = "Shape"
        Me.COL_SHAPE.Items.AddRange(New Object() {"Line", "Arc"})
        Me.COL_SHAPE.Name = "COL_SHAPE"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 343)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(590, 248)
        Me.TabControl1.TabIndex = 91
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GRB_PTS)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(582, 222)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "3. Points"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.PAN_SUP_ELUSER)
        Me.TabPage2.Controls.Add(Me.PAN_SUP_USER_H)
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(559, 248)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "4. Supports"
        '
        'PAN_SUP_ELUSER
        '
        Me.PAN_SUP_ELUSER.Controls.Add(Me.DGV_SUP)
        Me.PAN_SUP_ELUSER.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_SUP_ELUSER.Location = New System.Drawing.Point(3, 72)
        Me.PAN_SUP_ELUSER.Name = "PAN_SUP_ELUSER"
        Me.PAN_SUP_ELUSER.Size = New System.Drawing.Size(553, 173)
        Me.PAN_SUP_ELUSER.TabIndex = 74
        Me.PAN_SUP_ELUSER.Visible = False
        '
        'DGV_SUP
        '
        Me.DGV_SUP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SUP.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_SUPEL})
        Me.DGV_SUP.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_SUP.Location = New System.Drawing.Point(0, 0)
        Me.DGV_SUP.Name = "DGV_SUP"
        Me.DGV_SUP.Size = New System.Drawing.Size(332, 173)
        Me.DGV_SUP.TabIndex = 0
        '
        'COL_SUPEL
        '
        Me.COL_SUPEL.HeaderText = "Support Elevation"
        Me.COL_SUPEL.Name = "COL_SUPEL"
        '
        'PAN_SUP_USER_H
        '
        Me.PAN_SUP_USER_H.Controls.Add(Me.CHK_PassSUPhToAll)
        Me.PAN_SUP_USER_H.Controls.Add(Me.LAB_L7)
        Me.PAN_SUP_USER_H.Controls.Add(Me.Label6)
        Me.PAN_SUP_USER_H.Controls.Add(Me.TXT_SUP_USER_H)
        Me.PAN_SUP_USER_H.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SUP_USER_H.Location = New System.Drawing.Point(3, 36)
        Me.PAN_SUP_USER_H.Name = "PAN_SUP_USER_H"
        Me.PAN_SUP_USER_H.Size = New System.Drawing.Size(553, 36)
        Me.PAN_SUP_USER_H.TabIndex = 75
        Me.PAN_SUP_USER_H.Visible = False
        '
        'CHK_PassSUPhToAll
        '
        Me.CHK_PassSUPhToAll.AutoSize = True
        Me.CHK_PassSUPhToAll.Location = New System.Drawing.Point(385, 8)
        Me.CHK_PassSUPhToAll.Name = "CHK_PassSUPhToAll"
        Me.CHK_PassSUPhToAll.Size = New System.Drawing.Size(113, 17)
        Me.CHK_PassSUPhToAll.TabIndex = 91
        Me.CHK_PassSUPhToAll.Text = "Pass to all stations"
        Me.CHK_PassSUPhToAll.UseVisualStyleBackColor = True
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(335, 8)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L7.TabIndex = 90
        Me.LAB_L7.Text = "%"
        Me.LAB_L7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(103, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 16)
        Me.Label6.TabIndex = 89
        Me.Label6.Text = "h between supports"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SUP_USER_H
        '
        Me.TXT_SUP_USER_H.Location = New System.Drawing.Point(258, 6)
        Me.TXT_SUP_USER_H.Name = "TXT_SUP_USER_H"
        Me.TXT_SUP_USER_H.Size = New System.Drawing.Size(74, 20)
        Me.TXT_SUP_USER_H.TabIndex = 88
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CBX_SUP_EL)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(553, 33)
        Me.Panel1.TabIndex = 73
        '
        'CBX_SUP_EL
        '
        Me.CBX_SUP_EL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SUP_EL.FormattingEnabled = True
        Me.CBX_SUP_EL.Items.AddRange(New Object() {"Automatic support elevations", "User specified support elevations", "User specified height between supports"})
        Me.CBX_SUP_EL.Location = New System.Drawing.Point(84, 6)
        Me.CBX_SUP_EL.Name = "CBX_SUP_EL"
        Me.CBX_SUP_EL.Size = New System.Drawing.Size(248, 21)
        Me.CBX_SUP_EL.TabIndex = 72
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Controls.Add(Me.CBX_RockEmbed)
        Me.TabPage3.Controls.Add(Me.CHK_WallEmbed_PassToALL)
        Me.TabPage3.Controls.Add(Me.LAB_L8)
        Me.TabPage3.Controls.Add(Me.Label9)
        Me.TabPage3.Controls.Add(Me.TXT_WallEmbedRock)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(559, 248)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "5. Wall Embedment"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(9, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 16)
        Me.Label10.TabIndex = 94
        Me.Label10.Text = "Options"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RockEmbed
        '
        Me.CBX_RockEmbed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RockEmbed.FormattingEnabled = True
        Me.CBX_RockEmbed.Items.AddRange(New Object() {"Embed in rock when rock is found", "Don't embed in rock"})
        Me.CBX_RockEmbed.Location = New System.Drawing.Point(89, 9)
        Me.CBX_RockEmbed.Name = "CBX_RockEmbed"
        Me.CBX_RockEmbed.Size = New System.Drawing.Size(194, 21)
        Me.CBX_RockEmbed.TabIndex = 93
        '
        'CHK_WallEmbed_PassToALL
        '
        Me.CHK_WallEmbed_PassToALL.AutoSize = True
        Me.CHK_WallEmbed_PassToALL.Location = New System.Drawing.Point(89, 90)
        Me.CHK_WallEmbed_PassToALL.Name = "CHK_WallEmbed_PassToALL"
        Me.CHK_WallEmbed_PassToALL.Size = New System.Drawing.Size(113, 17)
        Me.CHK_WallEmbed_PassToALL.TabIndex = 92
        Me.CHK_WallEmbed_PassToALL.Text = "Pass to all stations"
        Me.CHK_WallEmbed_PassToALL.UseVisualStyleBackColor = True
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(166, 57)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(44, 16)
        Me.LAB_L8.TabIndex = 87
        Me.LAB_L8.Text = "%"
        Me.LAB_L8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(6, 50)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 31)
        Me.Label9.TabIndex = 86
        Me.Label9.Text = "Embedment in rock"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WallEmbedRock
        '
        Me.TXT_WallEmbedRock.Location = New System.Drawing.Point(89, 55)
        Me.TXT_WallEmbedRock.Name = "TXT_WallEmbedRock"
        Me.TXT_WallEmbedRock.Size = New System.Drawing.Size(74, 20)
        Me.TXT_WallEmbedRock.TabIndex = 85
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.PAN_WALL_SEC)
        Me.TabPage4.Controls.Add(Me.PAN_WallTypeUser)
        Me.TabPage4.Controls.Add(Me.PAN_WALLTYP)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(559, 248)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "6. Wall Type"
        '
        'PAN_WALL_SEC
        '
        Me.PAN_WALL_SEC.Controls.Add(Me.CBX_WallSection)
        Me.PAN_WALL_SEC.Controls.Add(Me.Label15)
        Me.PAN_WALL_SEC.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_WALL_SEC.Location = New System.Drawing.Point(3, 63)
        Me.PAN_WALL_SEC.Name = "PAN_WALL_SEC"
        Me.PAN_WALL_SEC.Size = New System.Drawing.Size(553, 30)
        Me.PAN_WALL_SEC.TabIndex = 77
        Me.PAN_WALL_SEC.Visible = False
        '
        'CBX_WallSection
        '
        Me.CBX_WallSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallSection.FormattingEnabled = True
        Me.CBX_WallSection.Location = New System.Drawing.Point(84, 3)
        Me.CBX_WallSection.Name = "CBX_WallSection"
        Me.CBX_WallSection.Size = New System.Drawing.Size(194, 21)
        Me.CBX_WallSection.TabIndex = 73
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 5)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(75, 16)
        Me.Label15.TabIndex = 74
        Me.Label15.Text = "Wall section"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_WallTypeUser
        '
        Me.PAN_WallTypeUser.Controls.Add(Me.CBX_WallType)
        Me.PAN_WallTypeUser.Controls.Add(Me.Label14)
        Me.PAN_WallTypeUser.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_WallTypeUser.Location = New System.Drawing.Point(3, 33)
        Me.PAN_WallTypeUser.Name = "PAN_WallTypeUser"
        Me.PAN_WallTypeUser.Size = New System.Drawing.Size(553, 30)
        Me.PAN_WallTypeUser.TabIndex = 76
        Me.PAN_WallTypeUser.Visible = False
        '
        'CBX_WallType
        '
        Me.CBX_WallType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallType.FormattingEnabled = True
        Me.CBX_WallType.Items.AddRange(New Object() {"Soldier pile wall", "Sheet pile wall", "Secant pile wall", "Tangent pile wall", "Diaphragm wall", "SPTC Walls", "Custom walls", "Combined walls", "Box sheet piles"})
        Me.CBX_WallType.Location = New System.Drawing.Point(84, 3)
        Me.CBX_WallType.Name = "CBX_WallType"
        Me.CBX_WallType.Size = New System.Drawing.Size(194, 21)
        Me.CBX_WallType.TabIndex = 73
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(6, 5)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(75, 16)
        Me.Label14.TabIndex = 74
        Me.Label14.Text = "Type"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_WALLTYP
        '
        Me.PAN_WALLTYP.Controls.Add(Me.CBX_WallMode)
        Me.PAN_WALLTYP.Controls.Add(Me.Label13)
        Me.PAN_WALLTYP.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_WALLTYP.Location = New System.Drawing.Point(3, 3)
        Me.PAN_WALLTYP.Name = "PAN_WALLTYP"
        Me.PAN_WALLTYP.Size = New System.Drawing.Size(553, 30)
        Me.PAN_WALLTYP.TabIndex = 75
        '
        'CBX_WallMode
        '
        Me.CBX_WallMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallMode.FormattingEnabled = True
        Me.CBX_WallMode.Items.AddRange(New Object() {"Use first available wall section", "Specify wall section", "User defined wall type"})
        Me.CBX_WallMode.Location = New System.Drawing.Point(84, 3)
        Me.CBX_WallMode.Name = "CBX_WallMode"
        Me.CBX_WallMode.Size = New System.Drawing.Size(194, 21)
        Me.CBX_WallMode.TabIndex = 73
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 5)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(75, 16)
        Me.Label13.TabIndex = 74
        Me.Label13.Text = "Mode"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_SOE
        '
        Me.GRB_SOE.Controls.Add(Me.LAB_L10)
        Me.GRB_SOE.Controls.Add(Me.CBX_ExcRock)
        Me.GRB_SOE.Controls.Add(Me.Label12)
        Me.GRB_SOE.Controls.Add(Me.Label3)
        Me.GRB_SOE.Controls.Add(Me.TXT_EL_Water)
        Me.GRB_SOE.Controls.Add(Me.TXT_ST_INS)
        Me.GRB_SOE.Controls.Add(Me.BTN_GEN)
        Me.GRB_SOE.Controls.Add(Me.Label17)
        Me.GRB_SOE.Controls.Add(Me.LAB_L9)
        Me.GRB_SOE.Controls.Add(Me.LAB_L5)
        Me.GRB_SOE.Controls.Add(Me.Label11)
        Me.GRB_SOE.Controls.Add(Me.TXT_ELbase)
        Me.GRB_SOE.Controls.Add(Me.LAB_L4)
        Me.GRB_SOE.Controls.Add(Me.TXT_TOP_EL)
        Me.GRB_SOE.Controls.Add(Me.Label5)
        Me.GRB_SOE.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SOE.Location = New System.Drawing.Point(0, 132)
        Me.GRB_SOE.Name = "GRB_SOE"
        Me.GRB_SOE.Size = New System.Drawing.Size(590, 132)
        Me.GRB_SOE.TabIndex = 92
        Me.GRB_SOE.TabStop = False
        Me.GRB_SOE.Text = "1.b Excavation Type Options"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(303, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(79, 16)
        Me.Label16.TabIndex = 74
        Me.Label16.Text = "Type"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = True
        Me.CBX_TYPE.Items.AddRange(New Object() {"Cut excavation station", "Mined/tunnel station"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(388, 16)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(194, 21)
        Me.CBX_TYPE.TabIndex = 73
        '
        'GRB_TUNNELS
        '
        Me.GRB_TUNNELS.Controls.Add(Me.Label18)
        Me.GRB_TUNNELS.Controls.Add(Me.CBX_TunnelSection)
        Me.GRB_TUNNELS.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_TUNNELS.Location = New System.Drawing.Point(0, 73)
        Me.GRB_TUNNELS.Name = "GRB_TUNNELS"
        Me.GRB_TUNNELS.Size = New System.Drawing.Size(590, 59)
        Me.GRB_TUNNELS.TabIndex = 93
        Me.GRB_TUNNELS.TabStop = False
        Me.GRB_TUNNELS.Text = "1.b Tunnel Type Station"
        Me.GRB_TUNNELS.Visible = False
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(8, 21)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(79, 16)
        Me.Label18.TabIndex = 76
        Me.Label18.Text = "Section"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TunnelSection
        '
        Me.CBX_TunnelSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TunnelSection.FormattingEnabled = True
        Me.CBX_TunnelSection.Location = New System.Drawing.Point(93, 19)
        Me.CBX_TunnelSection.Name = "CBX_TunnelSection"
        Me.CBX_TunnelSection.Size = New System.Drawing.Size(194, 21)
        Me.CBX_TunnelSection.TabIndex = 75
        '
        'FRM_SubwayStationEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(590, 625)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GRB_CIRC)
        Me.Controls.Add(Me.GRB_RECT)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.GRB_SOE)
        Me.Controls.Add(Me.GRB_TUNNELS)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SubwayStationEditor"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Subway Station-Shaft Editor"
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GRB_RECT.ResumeLayout(False)
        Me.GRB_RECT.PerformLayout()
        Me.GRB_CIRC.ResumeLayout(False)
        Me.GRB_CIRC.PerformLayout()
        Me.GRB_PTS.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.PAN_SUP_ELUSER.ResumeLayout(False)
        CType(Me.DGV_SUP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_SUP_USER_H.ResumeLayout(False)
        Me.PAN_SUP_USER_H.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.PAN_WALL_SEC.ResumeLayout(False)
        Me.PAN_WallTypeUser.ResumeLayout(False)
        Me.PAN_WALLTYP.ResumeLayout(False)
        Me.GRB_SOE.ResumeLayout(False)
        Me.GRB_SOE.PerformLayout()
        Me.GRB_TUNNELS.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents CBX_SHAPE As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents TXT_Name As TextBox
    Friend WithEvents LAB_L5 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents TXT_ST_INS As TextBox
    Friend WithEvents GRB_RECT As GroupBox
    Friend WithEvents LAB_L2 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents TXT_Length As TextBox
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TXT_Width As TextBox
    Friend WithEvents GRB_CIRC As GroupBox
    Friend WithEvents LAB_L3 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents TXT_R As TextBox
    Friend WithEvents GRB_PTS As GroupBox
    Friend WithEvents DGV As DataGridView
    Friend WithEvents COL_X As DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As DataGridViewTextBoxColumn
    Friend WithEvents COL_SHAPE As DataGridViewComboBoxColumn
    Friend WithEvents LAB_L4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents TXT_ELbase As TextBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents Panel1 As Panel
    Friend WithEvents CBX_SUP_EL As ComboBox
    Friend WithEvents PAN_SUP_ELUSER As Panel
    Friend WithEvents DGV_SUP As DataGridView
    Friend WithEvents COL_SUPEL As DataGridViewTextBoxColumn
    Friend WithEvents PAN_SUP_USER_H As Panel
    Friend WithEvents LAB_L7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents TXT_SUP_USER_H As TextBox
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents LAB_L8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents TXT_WallEmbedRock As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents CBX_ExcRock As ComboBox
    Friend WithEvents LAB_L9 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents TXT_TOP_EL As TextBox
    Friend WithEvents BTN_GEN As Elegant.Ui.Button
    Friend WithEvents CHK_PassSUPhToAll As CheckBox
    Friend WithEvents CHK_WallEmbed_PassToALL As CheckBox
    Friend WithEvents LAB_L10 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents TXT_EL_Water As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents CBX_RockEmbed As ComboBox
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents PAN_WALL_SEC As Panel
    Friend WithEvents CBX_WallSection As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents PAN_WallTypeUser As Panel
    Friend WithEvents CBX_WallType As ComboBox
    Friend WithEvents Label14 As Label
    Friend WithEvents PAN_WALLTYP As Panel
    Friend WithEvents CBX_WallMode As ComboBox
    Friend WithEvents Label13 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents CBX_TYPE As ComboBox
    Friend WithEvents GRB_SOE As GroupBox
    Friend WithEvents GRB_TUNNELS As GroupBox
    Friend WithEvents Label18 As Label
    Friend WithEvents CBX_TunnelSection As ComboBox
End Class
End Namespace
