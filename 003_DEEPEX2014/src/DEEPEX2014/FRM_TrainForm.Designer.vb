Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TrainForm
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PAN_LOAD_ADD = New System.Windows.Forms.Panel()
        Me.TXT_AddLoadFactor = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CBX_TrainLoadType = New System.Windows.Forms.ComboBox()
        Me.CHK_HasEmbankment = New System.Windows.Forms.CheckBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_EL = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.GRB_EMBANKMENT = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBX_EmbankmentLoadType = New System.Windows.Forms.ComboBox()
        Me.CHK_DistTrackLoad = New System.Windows.Forms.CheckBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_Width = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_G1 = New System.Windows.Forms.Label()
        Me.TXT_gamma = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Slope = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_x = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_xABS = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_W = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_F = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TRAIN_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTN_CTA_SetTwoTracks = New Elegant.Ui.Button()
        Me.BTN_CTA_Single_Crane = New Elegant.Ui.Button()
        Me.BTN_CTA_NORMAL = New Elegant.Ui.Button()
        Me.BTN_SetStandardSingleTrack = New Elegant.Ui.Button()
        Me.BTN_SET_E80 = New Elegant.Ui.Button()
        Me.BTN_AddTrack = New Elegant.Ui.Button()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_LOAD_ADD.SuspendLayout()
        Me.GRB_EMBANKMENT.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 498)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(725, 22)
        Me.Panel1.TabIndex = 3
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "372bfc98-2dbe-454c-832e-a92582ffb0fb"
        Me.BTNOk.Location = New System.Drawing.Point(552, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 22)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(627, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(23, 22)
        Me.Panel2.TabIndex = 41
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "9252a341-2a1a-467a-a89b-72ebc2974599"
        Me.BTNCancel.Location = New System.Drawing.Point(650, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 22)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PAN_LOAD_ADD)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.CBX_TrainLoadType)
        Me.GroupBox2.Controls.Add(Me.CHK_HasEmbankment)
        Me.GroupBox2.Controls.Add(Me.LAB_L1)
        Me.GroupBox2.Controls.Add(Me.TXT_X)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(725, 107)
        Me.GroupBox2.TabIndex = 47
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Coordinates"
        '
        'PAN_LOAD_ADD
        '
        Me.PAN_LOAD_ADD.Controls.Add(Me.TXT_AddLoadFactor)
        Me.PAN_LOAD_ADD.Controls.Add(Me.Label8)
        Me.PAN_LOAD_ADD.Location = New System.Drawing.Point(6, 65)
        Me.PAN_LOAD_ADD.Name = "PAN_LOAD_ADD"
        Me.PAN_LOAD_ADD.Size = New System.Drawing.Size(505, 22)
        Me.PAN_LOAD_ADD.TabIndex = 9
        Me.PAN_LOAD_ADD.Visible = False
        '
        'TXT_AddLoadFactor
        '
        Me.TXT_AddLoadFactor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_AddLoadFactor.Location = New System.Drawing.Point(256, 2)
        Me.TXT_AddLoadFactor.Name = "TXT_AddLoadFactor"
        Me.TXT_AddLoadFactor.Size = New System.Drawing.Size(72, 20)
        Me.TXT_AddLoadFactor.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(60, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(196, 16)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Additional Load Factor"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(65, 45)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(196, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Load analysis method"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TrainLoadType
        '
        Me.CBX_TrainLoadType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TrainLoadType.FormattingEnabled = True
        Me.CBX_TrainLoadType.Items.AddRange(New Object() {"AREMA (Elastic Boussinesq x 2)", "Elastic (Boussinesq)", "One way distribution angle", "AREMA times factor", "General external load analysis"})
        Me.CBX_TrainLoadType.Location = New System.Drawing.Point(262, 43)
        Me.CBX_TrainLoadType.Name = "CBX_TrainLoadType"
        Me.CBX_TrainLoadType.Size = New System.Drawing.Size(250, 21)
        Me.CBX_TrainLoadType.TabIndex = 7
        '
        'CHK_HasEmbankment
        '
        Me.CHK_HasEmbankment.AutoSize = True
        Me.CHK_HasEmbankment.Location = New System.Drawing.Point(12, 87)
        Me.CHK_HasEmbankment.Name = "CHK_HasEmbankment"
        Me.CHK_HasEmbankment.Size = New System.Drawing.Size(395, 17)
        Me.CHK_HasEmbankment.TabIndex = 6
        Me.CHK_HasEmbankment.Tag = "b"
        Me.CHK_HasEmbankment.Text = "Define an embankment for the train roadway (will be modelled as external load)"
        Me.CHK_HasEmbankment.UseVisualStyleBackColor = True
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(340, 24)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L1.TabIndex = 5
        Me.LAB_L1.Text = "ksf"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_X
        '
        Me.TXT_X.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_X.Location = New System.Drawing.Point(262, 20)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(72, 20)
        Me.TXT_X.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(66, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(196, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Center Line of Embankment Xc"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(256, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Train (roadway) elevation"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_EL
        '
        Me.TXT_EL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_EL.Location = New System.Drawing.Point(262, 13)
        Me.TXT_EL.Name = "TXT_EL"
        Me.TXT_EL.Size = New System.Drawing.Size(72, 20)
        Me.TXT_EL.TabIndex = 2
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(340, 17)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L2.TabIndex = 6
        Me.LAB_L2.Text = "ksf"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GRB_EMBANKMENT
        '
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label9)
        Me.GRB_EMBANKMENT.Controls.Add(Me.CBX_EmbankmentLoadType)
        Me.GRB_EMBANKMENT.Controls.Add(Me.CHK_DistTrackLoad)
        Me.GRB_EMBANKMENT.Controls.Add(Me.LAB_L3)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TXT_Width)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label7)
        Me.GRB_EMBANKMENT.Controls.Add(Me.LAB_G1)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TXT_gamma)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label6)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label4)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TXT_Slope)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label3)
        Me.GRB_EMBANKMENT.Controls.Add(Me.LAB_L2)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TXT_EL)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label2)
        Me.GRB_EMBANKMENT.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_EMBANKMENT.Location = New System.Drawing.Point(0, 107)
        Me.GRB_EMBANKMENT.Name = "GRB_EMBANKMENT"
        Me.GRB_EMBANKMENT.Size = New System.Drawing.Size(725, 116)
        Me.GRB_EMBANKMENT.TabIndex = 48
        Me.GRB_EMBANKMENT.TabStop = False
        Me.GRB_EMBANKMENT.Text = "Embankment Information"
        Me.GRB_EMBANKMENT.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(64, 90)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(196, 16)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Load analysis method"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_EmbankmentLoadType
        '
        Me.CBX_EmbankmentLoadType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_EmbankmentLoadType.FormattingEnabled = True
        Me.CBX_EmbankmentLoadType.Items.AddRange(New Object() {"One way distribution", "Two way distribution", "Elastic (Boussinesq)", "AREMA (Boussines x 2)", "General external load analysis"})
        Me.CBX_EmbankmentLoadType.Location = New System.Drawing.Point(261, 88)
        Me.CBX_EmbankmentLoadType.Name = "CBX_EmbankmentLoadType"
        Me.CBX_EmbankmentLoadType.Size = New System.Drawing.Size(250, 21)
        Me.CBX_EmbankmentLoadType.TabIndex = 17
        '
        'CHK_DistTrackLoad
        '
        Me.CHK_DistTrackLoad.Location = New System.Drawing.Point(443, 39)
        Me.CHK_DistTrackLoad.Name = "CHK_DistTrackLoad"
        Me.CHK_DistTrackLoad.Size = New System.Drawing.Size(216, 45)
        Me.CHK_DistTrackLoad.TabIndex = 16
        Me.CHK_DistTrackLoad.Tag = "b"
        Me.CHK_DistTrackLoad.Text = "Distribute train track load to base (transforms load to a strip load at base elev" &
    "ation)"
        Me.CHK_DistTrackLoad.UseVisualStyleBackColor = True
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(340, 41)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L3.TabIndex = 15
        Me.LAB_L3.Text = "ksf"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Width
        '
        Me.TXT_Width.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Width.Location = New System.Drawing.Point(262, 37)
        Me.TXT_Width.Name = "TXT_Width"
        Me.TXT_Width.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Width.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(6, 39)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(256, 16)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Embankment width at roadway"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_G1
        '
        Me.LAB_G1.Location = New System.Drawing.Point(610, 17)
        Me.LAB_G1.Name = "LAB_G1"
        Me.LAB_G1.Size = New System.Drawing.Size(30, 16)
        Me.LAB_G1.TabIndex = 12
        Me.LAB_G1.Text = "ksf"
        Me.LAB_G1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_gamma
        '
        Me.TXT_gamma.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_gamma.Location = New System.Drawing.Point(532, 13)
        Me.TXT_gamma.Name = "TXT_gamma"
        Me.TXT_gamma.Size = New System.Drawing.Size(72, 20)
        Me.TXT_gamma.TabIndex = 10
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(413, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(119, 16)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Ballast unit weight"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(340, 64)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Horizontal"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Slope
        '
        Me.TXT_Slope.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Slope.Location = New System.Drawing.Point(262, 62)
        Me.TXT_Slope.Name = "TXT_Slope"
        Me.TXT_Slope.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Slope.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 64)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(256, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Embankment slope 1V to"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGV)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 223)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(725, 275)
        Me.GroupBox1.TabIndex = 49
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Train Tracks"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_x, Me.COL_xABS, Me.COL_W, Me.COL_F, Me.COL_TRAIN_NAME})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(719, 216)
        Me.DGV.TabIndex = 0
        '
        'COL_x
        '
        Me.COL_x.HeaderText = "xCenter"
        Me.COL_x.Name = "COL_x"
        Me.COL_x.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_xABS
        '
        Me.COL_xABS.FalseValue = "0"
        Me.COL_xABS.HeaderText = "Use Absolute x coordinates"
        Me.COL_xABS.IndeterminateValue = "-1"
        Me.COL_xABS.Name = "COL_xABS"
        Me.COL_xABS.TrueValue = "1"
        '
        'COL_W
        '
        Me.COL_W.HeaderText = "Track Spacing"
        Me.COL_W.Name = "COL_W"
        Me.COL_W.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_F
        '
        Me.COL_F.HeaderText = "Track Load"
        Me.COL_F.Name = "COL_F"
        Me.COL_F.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_TRAIN_NAME
        '
        Me.COL_TRAIN_NAME.HeaderText = "Train Designation"
        Me.COL_TRAIN_NAME.Name = "COL_TRAIN_NAME"
        Me.COL_TRAIN_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_CTA_SetTwoTracks)
        Me.Panel3.Controls.Add(Me.BTN_CTA_Single_Crane)
        Me.Panel3.Controls.Add(Me.BTN_CTA_NORMAL)
        Me.Panel3.Controls.Add(Me.BTN_SetStandardSingleTrack)
        Me.Panel3.Controls.Add(Me.BTN_SET_E80)
        Me.Panel3.Controls.Add(Me.BTN_AddTrack)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(3, 232)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(719, 40)
        Me.Panel3.TabIndex = 1
        '
        'BTN_CTA_SetTwoTracks
        '
        Me.BTN_CTA_SetTwoTracks.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_CTA_SetTwoTracks.Id = "e7daa1a1-dd27-4597-82fe-9a571c16f687"
        Me.BTN_CTA_SetTwoTracks.Location = New System.Drawing.Point(534, 0)
        Me.BTN_CTA_SetTwoTracks.Name = "BTN_CTA_SetTwoTracks"
        Me.BTN_CTA_SetTwoTracks.Size = New System.Drawing.Size(105, 40)
        Me.BTN_CTA_SetTwoTracks.TabIndex = 45
        Me.BTN_CTA_SetTwoTracks.Text = "CTA: Set Two Tracks (mix)"
        Me.BTN_CTA_SetTwoTracks.WordWrap = True
        '
        'BTN_CTA_Single_Crane
        '
        Me.BTN_CTA_Single_Crane.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_CTA_Single_Crane.Id = "4f27d453-e00a-4ed4-bc52-612496bc2c28"
        Me.BTN_CTA_Single_Crane.Location = New System.Drawing.Point(429, 0)
        Me.BTN_CTA_Single_Crane.Name = "BTN_CTA_Single_Crane"
        Me.BTN_CTA_Single_Crane.Size = New System.Drawing.Size(105, 40)
        Me.BTN_CTA_Single_Crane.TabIndex = 44
        Me.BTN_CTA_Single_Crane.Text = "CTA: Set Track Crane"
        Me.BTN_CTA_Single_Crane.WordWrap = True
        '
        'BTN_CTA_NORMAL
        '
        Me.BTN_CTA_NORMAL.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_CTA_NORMAL.Id = "8dd9213d-dcf5-4474-865e-63aea687ec5a"
        Me.BTN_CTA_NORMAL.Location = New System.Drawing.Point(324, 0)
        Me.BTN_CTA_NORMAL.Name = "BTN_CTA_NORMAL"
        Me.BTN_CTA_NORMAL.Size = New System.Drawing.Size(105, 40)
        Me.BTN_CTA_NORMAL.TabIndex = 43
        Me.BTN_CTA_NORMAL.Text = "CTA: Set Track Normal Operating"
        Me.BTN_CTA_NORMAL.WordWrap = True
        '
        'BTN_SetStandardSingleTrack
        '
        Me.BTN_SetStandardSingleTrack.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SetStandardSingleTrack.Id = "5cb1acc2-164d-44f7-bee5-b462ee710d11"
        Me.BTN_SetStandardSingleTrack.Location = New System.Drawing.Point(184, 0)
        Me.BTN_SetStandardSingleTrack.Name = "BTN_SetStandardSingleTrack"
        Me.BTN_SetStandardSingleTrack.Size = New System.Drawing.Size(140, 40)
        Me.BTN_SetStandardSingleTrack.TabIndex = 42
        Me.BTN_SetStandardSingleTrack.Text = "Set standard single track with embankment"
        Me.BTN_SetStandardSingleTrack.WordWrap = True
        '
        'BTN_SET_E80
        '
        Me.BTN_SET_E80.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_SET_E80.Id = "292f947c-f02a-4c5d-9a64-1729f734fe7a"
        Me.BTN_SET_E80.Location = New System.Drawing.Point(79, 0)
        Me.BTN_SET_E80.Name = "BTN_SET_E80"
        Me.BTN_SET_E80.Size = New System.Drawing.Size(105, 40)
        Me.BTN_SET_E80.TabIndex = 41
        Me.BTN_SET_E80.Text = "Set all trains to Cooper E80 (US)"
        Me.BTN_SET_E80.WordWrap = True
        '
        'BTN_AddTrack
        '
        Me.BTN_AddTrack.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_AddTrack.Id = "206734f0-6400-493a-b511-59c24310b745"
        Me.BTN_AddTrack.Location = New System.Drawing.Point(0, 0)
        Me.BTN_AddTrack.Name = "BTN_AddTrack"
        Me.BTN_AddTrack.Size = New System.Drawing.Size(79, 40)
        Me.BTN_AddTrack.TabIndex = 40
        Me.BTN_AddTrack.Text = "Add Track"
        '
        'FRM_TrainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(725, 520)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GRB_EMBANKMENT)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TrainForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit Train-Embankment Configuration"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PAN_LOAD_ADD.ResumeLayout(False)
        Me.PAN_LOAD_ADD.PerformLayout()
        Me.GRB_EMBANKMENT.ResumeLayout(False)
        Me.GRB_EMBANKMENT.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_X As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_EL As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents CHK_HasEmbankment As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_EMBANKMENT As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Slope As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_G1 As System.Windows.Forms.Label
    Friend WithEvents TXT_gamma As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Width As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTN_SET_E80 As Elegant.Ui.Button
    Friend WithEvents BTN_AddTrack As Elegant.Ui.Button
    Friend WithEvents BTN_SetStandardSingleTrack As Elegant.Ui.Button
    Friend WithEvents CBX_TrainLoadType As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_LOAD_ADD As System.Windows.Forms.Panel
    Friend WithEvents TXT_AddLoadFactor As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CBX_EmbankmentLoadType As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_DistTrackLoad As System.Windows.Forms.CheckBox
    Friend WithEvents COL_x As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_xABS As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_W As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_F As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_TRAIN_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_CTA_Single_Crane As Elegant.Ui.Button
    Friend WithEvents BTN_CTA_NORMAL As Elegant.Ui.Button
    Friend WithEvents BTN_CTA_SetTwoTracks As Elegant.Ui.Button
End Class
End Namespace
