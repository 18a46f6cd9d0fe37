Namespace DEEPEX2014
Partial Class FRM_SensorCollection
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SensorCollection))
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label36 = New System.Windows.Forms.Label
        Me.LBL_Zpos = New System.Windows.Forms.Label
        Me.TXT_LAT = New System.Windows.Forms.TextBox
        Me.TBX_Zpos = New System.Windows.Forms.TextBox
        Me.Label35 = New System.Windows.Forms.Label
        Me.L5 = New System.Windows.Forms.Label
        Me.TXT_Longitude = New System.Windows.Forms.TextBox
        Me.L3 = New System.Windows.Forms.Label
        Me.LBL_Ypos = New System.Windows.Forms.Label
        Me.TBX_Xpos = New System.Windows.Forms.TextBox
        Me.TBX_Ypos = New System.Windows.Forms.TextBox
        Me.LBL_Xpos = New System.Windows.Forms.Label
        Me.L4 = New System.Windows.Forms.Label
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label44 = New System.Windows.Forms.Label
        Me.Label43 = New System.Windows.Forms.Label
        Me.Label42 = New System.Windows.Forms.Label
        Me.TXT_Dip = New System.Windows.Forms.TextBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.TXT_Azimuth = New System.Windows.Forms.TextBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.Label51 = New System.Windows.Forms.Label
        Me.Label54 = New System.Windows.Forms.Label
        Me.TXT_Ultimate_limit_pct = New System.Windows.Forms.TextBox
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.LAB_F3 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.TXT_Ultimate_limit_Fce = New System.Windows.Forms.TextBox
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.Label49 = New System.Windows.Forms.Label
        Me.Label50 = New System.Windows.Forms.Label
        Me.TXT_Plastic_Limit_PCT = New System.Windows.Forms.TextBox
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.LAB_F2 = New System.Windows.Forms.Label
        Me.Label52 = New System.Windows.Forms.Label
        Me.TXT_plastic_Limit_Fce = New System.Windows.Forms.TextBox
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.Label47 = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.TXT_elastic_limit_pct = New System.Windows.Forms.TextBox
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.LAB_F1 = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.TXT_Elastic_Limit_Fce = New System.Windows.Forms.TextBox
        Me.Label45 = New System.Windows.Forms.Label
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.DGV_ALERTS = New System.Windows.Forms.DataGridView
        Me.COL_ALERTS = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Label55 = New System.Windows.Forms.Label
        Me.PAN_YIELDPOINT_TYP = New System.Windows.Forms.Panel
        Me.Label39 = New System.Windows.Forms.Label
        Me.CBX_YIELDPOINT_TYPE = New System.Windows.Forms.ComboBox
        Me.CHK_EDITNODEID = New System.Windows.Forms.CheckBox
        Me.PAN_NODEID = New System.Windows.Forms.Panel
        Me.TXT_GatewayID = New System.Windows.Forms.TextBox
        Me.TXT_NodeID = New System.Windows.Forms.TextBox
        Me.CBX_MarkerSize = New System.Windows.Forms.ComboBox
        Me.Label33 = New System.Windows.Forms.Label
        Me.CBX_Marker = New System.Windows.Forms.ComboBox
        Me.Label22 = New Elegant.Ui.Label
        Me.BTN_Color = New System.Windows.Forms.Button
        Me.Label23 = New Elegant.Ui.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TXT_TIMEZONE = New System.Windows.Forms.TextBox
        Me.CHK_IsActive = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.CBX_InputFormat = New System.Windows.Forms.ComboBox
        Me.LBL_InstId = New System.Windows.Forms.Label
        Me.LBL_InstType = New System.Windows.Forms.Label
        Me.LBL_InstName = New System.Windows.Forms.Label
        Me.LBL_InstDate = New System.Windows.Forms.Label
        Me.CBX_Type = New System.Windows.Forms.ComboBox
        Me.CBX_Status = New System.Windows.Forms.ComboBox
        Me.LBL_InstStatus = New System.Windows.Forms.Label
        Me.TXT_ID = New System.Windows.Forms.TextBox
        Me.TXT_NAME = New System.Windows.Forms.TextBox
        Me.TXT_DATE = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BTN_Ok = New Elegant.Ui.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BTN_Cancel = New Elegant.Ui.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.PAN_ACCESS_PASS = New System.Windows.Forms.Panel
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.PAN_AUTHENTICATE = New System.Windows.Forms.Panel
        Me.Label38 = New System.Windows.Forms.Label
        Me.TXT_PASS = New System.Windows.Forms.TextBox
        Me.Label37 = New System.Windows.Forms.Label
        Me.TXT_USER = New System.Windows.Forms.TextBox
        Me.CHK_Login = New System.Windows.Forms.CheckBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.TXT_URL = New System.Windows.Forms.TextBox
        Me.Label34 = New System.Windows.Forms.Label
        Me.PAN_FILE_CONNECT = New System.Windows.Forms.Panel
        Me.TXT_LocalFileName = New System.Windows.Forms.TextBox
        Me.BTN_OpenInclFolder = New Elegant.Ui.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.CBX_CONNECTION_TYPE = New System.Windows.Forms.ComboBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.GRB_CHANNELS = New System.Windows.Forms.GroupBox
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TAB_SENSOR = New System.Windows.Forms.TabPage
        Me.CHK_UseConversion = New System.Windows.Forms.CheckBox
        Me.PAN_CONV = New System.Windows.Forms.Panel
        Me.PAN_C1 = New System.Windows.Forms.Panel
        Me.Label31 = New System.Windows.Forms.Label
        Me.TXT_C1 = New System.Windows.Forms.TextBox
        Me.PAN_B1 = New System.Windows.Forms.Panel
        Me.Label30 = New System.Windows.Forms.Label
        Me.TXT_B1 = New System.Windows.Forms.TextBox
        Me.PAN_a1 = New System.Windows.Forms.Panel
        Me.Label29 = New System.Windows.Forms.Label
        Me.TXT_a1 = New System.Windows.Forms.TextBox
        Me.PAN_OFFSET = New System.Windows.Forms.Panel
        Me.Label28 = New System.Windows.Forms.Label
        Me.TXT_OFFSET = New System.Windows.Forms.TextBox
        Me.PAN_K = New System.Windows.Forms.Panel
        Me.Label21 = New System.Windows.Forms.Label
        Me.TXT_K = New System.Windows.Forms.TextBox
        Me.PAN_CONV_FACTOR = New System.Windows.Forms.Panel
        Me.Label10 = New System.Windows.Forms.Label
        Me.TXT_ConversionFactor = New System.Windows.Forms.TextBox
        Me.CBX_EQ_TYPE = New System.Windows.Forms.ComboBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.Label56 = New System.Windows.Forms.Label
        Me.TXT_CHANNEL_DESCRIBE = New System.Windows.Forms.TextBox
        Me.TXT_CHANNEL_HEADER_COLUMN_READ = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.TXT_HEADER_TYPE_VALUE = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.CHK_HAS_COORD = New System.Windows.Forms.CheckBox
        Me.GRB_SENS_COORD = New System.Windows.Forms.GroupBox
        Me.Label14 = New System.Windows.Forms.Label
        Me.TXT_SENS_LAT = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.TXT_SENS_LONG = New System.Windows.Forms.TextBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.TXT_SENS_Y = New System.Windows.Forms.TextBox
        Me.L6 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.TXT_SENS_X = New System.Windows.Forms.TextBox
        Me.L2 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.L1 = New System.Windows.Forms.Label
        Me.TXT_SENS_Z = New System.Windows.Forms.TextBox
        Me.CHK_HasDepth = New System.Windows.Forms.CheckBox
        Me.PAN_DIRECTION = New System.Windows.Forms.Panel
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.TXT_DIRECTION = New System.Windows.Forms.TextBox
        Me.PAN_DEPTH = New System.Windows.Forms.Panel
        Me.BTN_RESET_COORD_CHANNEL = New Elegant.Ui.Button
        Me.L7 = New System.Windows.Forms.Label
        Me.Label40 = New System.Windows.Forms.Label
        Me.TXT_DEPTH = New System.Windows.Forms.TextBox
        Me.TabPage7 = New System.Windows.Forms.TabPage
        Me.CHK_SENSOR_STYLE = New System.Windows.Forms.CheckBox
        Me.GRB_SENSOR_STYLE = New System.Windows.Forms.GroupBox
        Me.CBX_SENSOR_MARKER_SIZE = New System.Windows.Forms.ComboBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.CBX_SENSOR_MARKER_STYLE = New System.Windows.Forms.ComboBox
        Me.Label25 = New Elegant.Ui.Label
        Me.BTN_SENSOR_COLOR = New System.Windows.Forms.Button
        Me.Label26 = New Elegant.Ui.Label
        Me.TabPage8 = New System.Windows.Forms.TabPage
        Me.CHK_CUSTOM_INIT = New System.Windows.Forms.CheckBox
        Me.GRB_INIT_VAL = New System.Windows.Forms.GroupBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.TXT_USER_INIT_VAL = New System.Windows.Forms.TextBox
        Me.TabPage9 = New System.Windows.Forms.TabPage
        Me.PAN_CHAN_ALER_OPT = New System.Windows.Forms.Panel
        Me.BTN_ADD_CHAN_ALERT = New Elegant.Ui.Button
        Me.DGV_Channel_Alerts = New System.Windows.Forms.DataGridView
        Me.COL_CHANNEL_ALERTS = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.Label57 = New System.Windows.Forms.Label
        Me.TXT_ParentChannelName = New System.Windows.Forms.TextBox
        Me.CHK_HasParent = New System.Windows.Forms.CheckBox
        Me.CHK_CHANNEL_IsActive = New System.Windows.Forms.CheckBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.TXT_Units = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.TXT_UnitsRaw = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.CBX_CHANNEL_TYPE = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.TXT_ChannelNumber = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.TXT_CHANNEL_NAME = New System.Windows.Forms.TextBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.BTN_ADD = New Elegant.Ui.Button
        Me.BTN_DUPLICATE = New Elegant.Ui.Button
        Me.LST_SENSORS = New System.Windows.Forms.ListBox
        Me.BTN_DELETE_CHANNEL = New Elegant.Ui.Button
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox5.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        CType(Me.DGV_ALERTS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_YIELDPOINT_TYP.SuspendLayout()
        Me.PAN_NODEID.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ACCESS_PASS.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.PAN_AUTHENTICATE.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.PAN_FILE_CONNECT.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRB_CHANNELS.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TAB_SENSOR.SuspendLayout()
        Me.PAN_CONV.SuspendLayout()
        Me.PAN_C1.SuspendLayout()
        Me.PAN_B1.SuspendLayout()
        Me.PAN_a1.SuspendLayout()
        Me.PAN_OFFSET.SuspendLayout()
        Me.PAN_K.SuspendLayout()
        Me.PAN_CONV_FACTOR.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GRB_SENS_COORD.SuspendLayout()
        Me.PAN_DIRECTION.SuspendLayout()
        Me.PAN_DEPTH.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GRB_SENSOR_STYLE.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.GRB_INIT_VAL.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.PAN_CHAN_ALER_OPT.SuspendLayout()
        CType(Me.DGV_Channel_Alerts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TabControl1)
        Me.GroupBox5.Controls.Add(Me.PAN_YIELDPOINT_TYP)
        Me.GroupBox5.Controls.Add(Me.CHK_EDITNODEID)
        Me.GroupBox5.Controls.Add(Me.PAN_NODEID)
        Me.GroupBox5.Controls.Add(Me.CBX_MarkerSize)
        Me.GroupBox5.Controls.Add(Me.Label33)
        Me.GroupBox5.Controls.Add(Me.CBX_Marker)
        Me.GroupBox5.Controls.Add(Me.Label22)
        Me.GroupBox5.Controls.Add(Me.BTN_Color)
        Me.GroupBox5.Controls.Add(Me.Label23)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.TXT_TIMEZONE)
        Me.GroupBox5.Controls.Add(Me.CHK_IsActive)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Controls.Add(Me.CBX_InputFormat)
        Me.GroupBox5.Controls.Add(Me.LBL_InstId)
        Me.GroupBox5.Controls.Add(Me.LBL_InstType)
        Me.GroupBox5.Controls.Add(Me.LBL_InstName)
        Me.GroupBox5.Controls.Add(Me.LBL_InstDate)
        Me.GroupBox5.Controls.Add(Me.CBX_Type)
        Me.GroupBox5.Controls.Add(Me.CBX_Status)
        Me.GroupBox5.Controls.Add(Me.LBL_InstStatus)
        Me.GroupBox5.Controls.Add(Me.TXT_ID)
        Me.GroupBox5.Controls.Add(Me.TXT_NAME)
        Me.GroupBox5.Controls.Add(Me.TXT_DATE)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox5.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(292, 644)
        Me.GroupBox5.TabIndex = 89
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "1. General"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TabControl1.Location = New System.Drawing.Point(3, 418)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(286, 223)
        Me.TabControl1.TabIndex = 109
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.Label36)
        Me.TabPage1.Controls.Add(Me.LBL_Zpos)
        Me.TabPage1.Controls.Add(Me.TXT_LAT)
        Me.TabPage1.Controls.Add(Me.TBX_Zpos)
        Me.TabPage1.Controls.Add(Me.Label35)
        Me.TabPage1.Controls.Add(Me.L5)
        Me.TabPage1.Controls.Add(Me.TXT_Longitude)
        Me.TabPage1.Controls.Add(Me.L3)
        Me.TabPage1.Controls.Add(Me.LBL_Ypos)
        Me.TabPage1.Controls.Add(Me.TBX_Xpos)
        Me.TabPage1.Controls.Add(Me.TBX_Ypos)
        Me.TabPage1.Controls.Add(Me.LBL_Xpos)
        Me.TabPage1.Controls.Add(Me.L4)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(278, 197)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Coordinates"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(12, 112)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(78, 20)
        Me.Label36.TabIndex = 90
        Me.Label36.Text = "Latitude"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_Zpos
        '
        Me.LBL_Zpos.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_Zpos.Location = New System.Drawing.Point(2, 10)
        Me.LBL_Zpos.Name = "LBL_Zpos"
        Me.LBL_Zpos.Size = New System.Drawing.Size(85, 16)
        Me.LBL_Zpos.TabIndex = 79
        Me.LBL_Zpos.Text = "Elevation"
        Me.LBL_Zpos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_LAT
        '
        Me.TXT_LAT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_LAT.Location = New System.Drawing.Point(93, 113)
        Me.TXT_LAT.Name = "TXT_LAT"
        Me.TXT_LAT.Size = New System.Drawing.Size(88, 20)
        Me.TXT_LAT.TabIndex = 91
        Me.TXT_LAT.Text = "xpos"
        '
        'TBX_Zpos
        '
        Me.TBX_Zpos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TBX_Zpos.Location = New System.Drawing.Point(93, 9)
        Me.TBX_Zpos.Name = "TBX_Zpos"
        Me.TBX_Zpos.Size = New System.Drawing.Size(88, 20)
        Me.TBX_Zpos.TabIndex = 80
        Me.TBX_Zpos.Text = "zpos"
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(-2, 87)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(93, 20)
        Me.Label35.TabIndex = 88
        Me.Label35.Text = "Longitude"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L5
        '
        Me.L5.AutoSize = True
        Me.L5.Location = New System.Drawing.Point(184, 12)
        Me.L5.Name = "L5"
        Me.L5.Size = New System.Drawing.Size(9, 13)
        Me.L5.TabIndex = 81
        Me.L5.Text = "l"
        '
        'TXT_Longitude
        '
        Me.TXT_Longitude.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Longitude.Location = New System.Drawing.Point(93, 87)
        Me.TXT_Longitude.Name = "TXT_Longitude"
        Me.TXT_Longitude.Size = New System.Drawing.Size(88, 20)
        Me.TXT_Longitude.TabIndex = 89
        Me.TXT_Longitude.Text = "xpos"
        '
        'L3
        '
        Me.L3.AutoSize = True
        Me.L3.Location = New System.Drawing.Point(184, 38)
        Me.L3.Name = "L3"
        Me.L3.Size = New System.Drawing.Size(9, 13)
        Me.L3.TabIndex = 84
        Me.L3.Text = "l"
        '
        'LBL_Ypos
        '
        Me.LBL_Ypos.Location = New System.Drawing.Point(52, 64)
        Me.LBL_Ypos.Name = "LBL_Ypos"
        Me.LBL_Ypos.Size = New System.Drawing.Size(39, 17)
        Me.LBL_Ypos.TabIndex = 85
        Me.LBL_Ypos.Text = "Y"
        Me.LBL_Ypos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TBX_Xpos
        '
        Me.TBX_Xpos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TBX_Xpos.Location = New System.Drawing.Point(93, 35)
        Me.TBX_Xpos.Name = "TBX_Xpos"
        Me.TBX_Xpos.Size = New System.Drawing.Size(88, 20)
        Me.TBX_Xpos.TabIndex = 83
        Me.TBX_Xpos.Text = "xpos"
        '
        'TBX_Ypos
        '
        Me.TBX_Ypos.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TBX_Ypos.Location = New System.Drawing.Point(93, 61)
        Me.TBX_Ypos.Name = "TBX_Ypos"
        Me.TBX_Ypos.Size = New System.Drawing.Size(88, 20)
        Me.TBX_Ypos.TabIndex = 86
        Me.TBX_Ypos.Text = "ypos"
        '
        'LBL_Xpos
        '
        Me.LBL_Xpos.Location = New System.Drawing.Point(44, 34)
        Me.LBL_Xpos.Name = "LBL_Xpos"
        Me.LBL_Xpos.Size = New System.Drawing.Size(46, 20)
        Me.LBL_Xpos.TabIndex = 82
        Me.LBL_Xpos.Text = "X"
        Me.LBL_Xpos.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L4
        '
        Me.L4.AutoSize = True
        Me.L4.Location = New System.Drawing.Point(184, 64)
        Me.L4.Name = "L4"
        Me.L4.Size = New System.Drawing.Size(9, 13)
        Me.L4.TabIndex = 87
        Me.L4.Text = "l"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.Label44)
        Me.TabPage2.Controls.Add(Me.Label43)
        Me.TabPage2.Controls.Add(Me.Label42)
        Me.TabPage2.Controls.Add(Me.TXT_Dip)
        Me.TabPage2.Controls.Add(Me.Label41)
        Me.TabPage2.Controls.Add(Me.TXT_Azimuth)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(278, 197)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Direction"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(190, 39)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(25, 13)
        Me.Label44.TabIndex = 89
        Me.Label44.Text = "deg"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(187, 9)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(25, 13)
        Me.Label43.TabIndex = 88
        Me.Label43.Text = "deg"
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(47, 35)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(46, 20)
        Me.Label42.TabIndex = 86
        Me.Label42.Text = "Dip"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Dip
        '
        Me.TXT_Dip.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Dip.Location = New System.Drawing.Point(96, 36)
        Me.TXT_Dip.Name = "TXT_Dip"
        Me.TXT_Dip.Size = New System.Drawing.Size(88, 20)
        Me.TXT_Dip.TabIndex = 87
        Me.TXT_Dip.Text = "xpos"
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(47, 5)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(46, 20)
        Me.Label41.TabIndex = 84
        Me.Label41.Text = "Azimuth"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Azimuth
        '
        Me.TXT_Azimuth.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Azimuth.Location = New System.Drawing.Point(96, 6)
        Me.TXT_Azimuth.Name = "TXT_Azimuth"
        Me.TXT_Azimuth.Size = New System.Drawing.Size(88, 20)
        Me.TXT_Azimuth.TabIndex = 85
        Me.TXT_Azimuth.Text = "xpos"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.Panel11)
        Me.TabPage3.Controls.Add(Me.Panel10)
        Me.TabPage3.Controls.Add(Me.Panel8)
        Me.TabPage3.Controls.Add(Me.Panel9)
        Me.TabPage3.Controls.Add(Me.Panel7)
        Me.TabPage3.Controls.Add(Me.Panel6)
        Me.TabPage3.Controls.Add(Me.Label45)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(278, 197)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Rebar Strength"
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.Label51)
        Me.Panel11.Controls.Add(Me.Label54)
        Me.Panel11.Controls.Add(Me.TXT_Ultimate_limit_pct)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel11.Location = New System.Drawing.Point(3, 165)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(272, 26)
        Me.Panel11.TabIndex = 98
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(214, 7)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(15, 13)
        Me.Label51.TabIndex = 90
        Me.Label51.Text = "%"
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(9, 4)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(112, 17)
        Me.Label54.TabIndex = 88
        Me.Label54.Text = "Ultimate limit strain"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ultimate_limit_pct
        '
        Me.TXT_Ultimate_limit_pct.BackColor = System.Drawing.Color.White
        Me.TXT_Ultimate_limit_pct.Location = New System.Drawing.Point(124, 3)
        Me.TXT_Ultimate_limit_pct.Name = "TXT_Ultimate_limit_pct"
        Me.TXT_Ultimate_limit_pct.Size = New System.Drawing.Size(86, 20)
        Me.TXT_Ultimate_limit_pct.TabIndex = 89
        Me.TXT_Ultimate_limit_pct.Text = "Inst Name"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.LAB_F3)
        Me.Panel10.Controls.Add(Me.Label53)
        Me.Panel10.Controls.Add(Me.TXT_Ultimate_limit_Fce)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel10.Location = New System.Drawing.Point(3, 139)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(272, 26)
        Me.Panel10.TabIndex = 97
        '
        'LAB_F3
        '
        Me.LAB_F3.AutoSize = True
        Me.LAB_F3.Location = New System.Drawing.Point(213, 7)
        Me.LAB_F3.Name = "LAB_F3"
        Me.LAB_F3.Size = New System.Drawing.Size(9, 13)
        Me.LAB_F3.TabIndex = 90
        Me.LAB_F3.Text = "l"
        '
        'Label53
        '
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(9, 5)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(112, 17)
        Me.Label53.TabIndex = 88
        Me.Label53.Text = "Ultimate limit Fcu"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ultimate_limit_Fce
        '
        Me.TXT_Ultimate_limit_Fce.BackColor = System.Drawing.Color.White
        Me.TXT_Ultimate_limit_Fce.Location = New System.Drawing.Point(124, 3)
        Me.TXT_Ultimate_limit_Fce.Name = "TXT_Ultimate_limit_Fce"
        Me.TXT_Ultimate_limit_Fce.Size = New System.Drawing.Size(86, 20)
        Me.TXT_Ultimate_limit_Fce.TabIndex = 89
        Me.TXT_Ultimate_limit_Fce.Text = "Inst Name"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Label49)
        Me.Panel8.Controls.Add(Me.Label50)
        Me.Panel8.Controls.Add(Me.TXT_Plastic_Limit_PCT)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(3, 113)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(272, 26)
        Me.Panel8.TabIndex = 96
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(214, 7)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(15, 13)
        Me.Label49.TabIndex = 90
        Me.Label49.Text = "%"
        '
        'Label50
        '
        Me.Label50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label50.Location = New System.Drawing.Point(9, 4)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(112, 17)
        Me.Label50.TabIndex = 88
        Me.Label50.Text = "Plastic limit strain"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Plastic_Limit_PCT
        '
        Me.TXT_Plastic_Limit_PCT.BackColor = System.Drawing.Color.White
        Me.TXT_Plastic_Limit_PCT.Location = New System.Drawing.Point(124, 3)
        Me.TXT_Plastic_Limit_PCT.Name = "TXT_Plastic_Limit_PCT"
        Me.TXT_Plastic_Limit_PCT.Size = New System.Drawing.Size(86, 20)
        Me.TXT_Plastic_Limit_PCT.TabIndex = 89
        Me.TXT_Plastic_Limit_PCT.Text = "Inst Name"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.LAB_F2)
        Me.Panel9.Controls.Add(Me.Label52)
        Me.Panel9.Controls.Add(Me.TXT_plastic_Limit_Fce)
        Me.Panel9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel9.Location = New System.Drawing.Point(3, 87)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(272, 26)
        Me.Panel9.TabIndex = 95
        '
        'LAB_F2
        '
        Me.LAB_F2.AutoSize = True
        Me.LAB_F2.Location = New System.Drawing.Point(213, 7)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(9, 13)
        Me.LAB_F2.TabIndex = 90
        Me.LAB_F2.Text = "l"
        '
        'Label52
        '
        Me.Label52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label52.Location = New System.Drawing.Point(9, 5)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(112, 17)
        Me.Label52.TabIndex = 88
        Me.Label52.Text = "Plastic limit Fcp"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_plastic_Limit_Fce
        '
        Me.TXT_plastic_Limit_Fce.BackColor = System.Drawing.Color.White
        Me.TXT_plastic_Limit_Fce.Location = New System.Drawing.Point(124, 3)
        Me.TXT_plastic_Limit_Fce.Name = "TXT_plastic_Limit_Fce"
        Me.TXT_plastic_Limit_Fce.Size = New System.Drawing.Size(86, 20)
        Me.TXT_plastic_Limit_Fce.TabIndex = 89
        Me.TXT_plastic_Limit_Fce.Text = "Inst Name"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label47)
        Me.Panel7.Controls.Add(Me.Label48)
        Me.Panel7.Controls.Add(Me.TXT_elastic_limit_pct)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(3, 61)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(272, 26)
        Me.Panel7.TabIndex = 94
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(214, 7)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(15, 13)
        Me.Label47.TabIndex = 90
        Me.Label47.Text = "%"
        '
        'Label48
        '
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(9, 4)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(112, 17)
        Me.Label48.TabIndex = 88
        Me.Label48.Text = "Elastic limit strain"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_elastic_limit_pct
        '
        Me.TXT_elastic_limit_pct.BackColor = System.Drawing.Color.White
        Me.TXT_elastic_limit_pct.Location = New System.Drawing.Point(124, 3)
        Me.TXT_elastic_limit_pct.Name = "TXT_elastic_limit_pct"
        Me.TXT_elastic_limit_pct.Size = New System.Drawing.Size(86, 20)
        Me.TXT_elastic_limit_pct.TabIndex = 89
        Me.TXT_elastic_limit_pct.Text = "Inst Name"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.LAB_F1)
        Me.Panel6.Controls.Add(Me.Label46)
        Me.Panel6.Controls.Add(Me.TXT_Elastic_Limit_Fce)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(3, 35)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(272, 26)
        Me.Panel6.TabIndex = 93
        '
        'LAB_F1
        '
        Me.LAB_F1.AutoSize = True
        Me.LAB_F1.Location = New System.Drawing.Point(213, 7)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(9, 13)
        Me.LAB_F1.TabIndex = 90
        Me.LAB_F1.Text = "l"
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(9, 5)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(112, 17)
        Me.Label46.TabIndex = 88
        Me.Label46.Text = "Elastic limit Fce"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Elastic_Limit_Fce
        '
        Me.TXT_Elastic_Limit_Fce.BackColor = System.Drawing.Color.White
        Me.TXT_Elastic_Limit_Fce.Location = New System.Drawing.Point(124, 3)
        Me.TXT_Elastic_Limit_Fce.Name = "TXT_Elastic_Limit_Fce"
        Me.TXT_Elastic_Limit_Fce.Size = New System.Drawing.Size(86, 20)
        Me.TXT_Elastic_Limit_Fce.TabIndex = 89
        Me.TXT_Elastic_Limit_Fce.Text = "Inst Name"
        '
        'Label45
        '
        Me.Label45.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label45.Location = New System.Drawing.Point(3, 3)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(272, 32)
        Me.Label45.TabIndex = 82
        Me.Label45.Text = "Define the rebar strength for anchor force calculations. Applicable only to rebar" & _
            " type instruments."
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.DGV_ALERTS)
        Me.TabPage4.Controls.Add(Me.Label55)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(278, 197)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Alerts"
        '
        'DGV_ALERTS
        '
        Me.DGV_ALERTS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ALERTS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ALERTS})
        Me.DGV_ALERTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ALERTS.Location = New System.Drawing.Point(3, 55)
        Me.DGV_ALERTS.Name = "DGV_ALERTS"
        Me.DGV_ALERTS.Size = New System.Drawing.Size(272, 139)
        Me.DGV_ALERTS.TabIndex = 0
        '
        'COL_ALERTS
        '
        Me.COL_ALERTS.HeaderText = "Select Alert"
        Me.COL_ALERTS.Name = "COL_ALERTS"
        Me.COL_ALERTS.Width = 200
        '
        'Label55
        '
        Me.Label55.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label55.Location = New System.Drawing.Point(3, 3)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(272, 52)
        Me.Label55.TabIndex = 83
        Me.Label55.Text = "These are general alerts that are applied to all relevant sensor channels (unless" & _
            " a specific alert is set on a channel)"
        '
        'PAN_YIELDPOINT_TYP
        '
        Me.PAN_YIELDPOINT_TYP.Controls.Add(Me.Label39)
        Me.PAN_YIELDPOINT_TYP.Controls.Add(Me.CBX_YIELDPOINT_TYPE)
        Me.PAN_YIELDPOINT_TYP.Location = New System.Drawing.Point(3, 230)
        Me.PAN_YIELDPOINT_TYP.Name = "PAN_YIELDPOINT_TYP"
        Me.PAN_YIELDPOINT_TYP.Size = New System.Drawing.Size(266, 38)
        Me.PAN_YIELDPOINT_TYP.TabIndex = 108
        Me.PAN_YIELDPOINT_TYP.Visible = False
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(-3, 8)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(93, 19)
        Me.Label39.TabIndex = 106
        Me.Label39.Text = "YieldPoint Type"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_YIELDPOINT_TYPE
        '
        Me.CBX_YIELDPOINT_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_YIELDPOINT_TYPE.FormattingEnabled = True
        Me.CBX_YIELDPOINT_TYPE.Items.AddRange(New Object() {"Not defined", "Tiltmeter", "Load cell", "Strain gage", "Pressure meter", "Water level", "Crack meter", "Extensometer", "Temperature", "3D Stress", "Slough", "Convergence", "Rebar/Bolt force", "Displacement"})
        Me.CBX_YIELDPOINT_TYPE.Location = New System.Drawing.Point(96, 7)
        Me.CBX_YIELDPOINT_TYPE.Name = "CBX_YIELDPOINT_TYPE"
        Me.CBX_YIELDPOINT_TYPE.Size = New System.Drawing.Size(164, 21)
        Me.CBX_YIELDPOINT_TYPE.TabIndex = 107
        '
        'CHK_EDITNODEID
        '
        Me.CHK_EDITNODEID.AutoSize = True
        Me.CHK_EDITNODEID.Location = New System.Drawing.Point(221, 281)
        Me.CHK_EDITNODEID.Name = "CHK_EDITNODEID"
        Me.CHK_EDITNODEID.Size = New System.Drawing.Size(44, 17)
        Me.CHK_EDITNODEID.TabIndex = 105
        Me.CHK_EDITNODEID.Text = "Edit"
        Me.CHK_EDITNODEID.UseVisualStyleBackColor = True
        '
        'PAN_NODEID
        '
        Me.PAN_NODEID.Controls.Add(Me.TXT_GatewayID)
        Me.PAN_NODEID.Controls.Add(Me.TXT_NodeID)
        Me.PAN_NODEID.Enabled = False
        Me.PAN_NODEID.Location = New System.Drawing.Point(99, 275)
        Me.PAN_NODEID.Name = "PAN_NODEID"
        Me.PAN_NODEID.Size = New System.Drawing.Size(116, 54)
        Me.PAN_NODEID.TabIndex = 104
        '
        'TXT_GatewayID
        '
        Me.TXT_GatewayID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_GatewayID.Location = New System.Drawing.Point(4, 31)
        Me.TXT_GatewayID.Name = "TXT_GatewayID"
        Me.TXT_GatewayID.Size = New System.Drawing.Size(100, 20)
        Me.TXT_GatewayID.TabIndex = 89
        Me.TXT_GatewayID.Text = "0"
        '
        'TXT_NodeID
        '
        Me.TXT_NodeID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_NodeID.Location = New System.Drawing.Point(4, 5)
        Me.TXT_NodeID.Name = "TXT_NodeID"
        Me.TXT_NodeID.Size = New System.Drawing.Size(100, 20)
        Me.TXT_NodeID.TabIndex = 87
        Me.TXT_NodeID.Text = "0"
        '
        'CBX_MarkerSize
        '
        Me.CBX_MarkerSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MarkerSize.FormattingEnabled = True
        Me.CBX_MarkerSize.Items.AddRange(New Object() {"Auto", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "12", "14", "16", "18", "20", "22", "24", "26", "28", "30", "32", "38", "48", "64"})
        Me.CBX_MarkerSize.Location = New System.Drawing.Point(101, 391)
        Me.CBX_MarkerSize.Name = "CBX_MarkerSize"
        Me.CBX_MarkerSize.Size = New System.Drawing.Size(76, 21)
        Me.CBX_MarkerSize.TabIndex = 103
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Location = New System.Drawing.Point(29, 395)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(69, 13)
        Me.Label33.TabIndex = 102
        Me.Label33.Text = "Marker size"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Marker
        '
        Me.CBX_Marker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Marker.FormattingEnabled = True
        Me.CBX_Marker.Items.AddRange(New Object() {"Square", "Diamond", "Triangle", "Circle", "XCross", "TriangleDown", "Plus", "Star", "HDash", "VDash"})
        Me.CBX_Marker.Location = New System.Drawing.Point(100, 335)
        Me.CBX_Marker.Name = "CBX_Marker"
        Me.CBX_Marker.Size = New System.Drawing.Size(98, 21)
        Me.CBX_Marker.TabIndex = 91
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(10, 335)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(89, 21)
        Me.Label22.TabIndex = 92
        Me.Label22.Text = "Marker style"
        Me.Label22.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_Color
        '
        Me.BTN_Color.Location = New System.Drawing.Point(100, 362)
        Me.BTN_Color.Name = "BTN_Color"
        Me.BTN_Color.Size = New System.Drawing.Size(99, 23)
        Me.BTN_Color.TabIndex = 93
        Me.BTN_Color.Text = "Color"
        Me.BTN_Color.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(12, 362)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(88, 21)
        Me.Label23.TabIndex = 94
        Me.Label23.Text = "Line color"
        Me.Label23.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(14, 307)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(85, 17)
        Me.Label4.TabIndex = 88
        Me.Label4.Text = "Gateway ID"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 281)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 17)
        Me.Label3.TabIndex = 86
        Me.Label3.Text = "Node ID"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(7, 96)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 18)
        Me.Label2.TabIndex = 84
        Me.Label2.Text = "Timezone"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TIMEZONE
        '
        Me.TXT_TIMEZONE.BackColor = System.Drawing.Color.White
        Me.TXT_TIMEZONE.Location = New System.Drawing.Point(99, 95)
        Me.TXT_TIMEZONE.Name = "TXT_TIMEZONE"
        Me.TXT_TIMEZONE.Size = New System.Drawing.Size(143, 20)
        Me.TXT_TIMEZONE.TabIndex = 85
        Me.TXT_TIMEZONE.Text = "Installation date"
        '
        'CHK_IsActive
        '
        Me.CHK_IsActive.AutoSize = True
        Me.CHK_IsActive.Location = New System.Drawing.Point(99, 214)
        Me.CHK_IsActive.Name = "CHK_IsActive"
        Me.CHK_IsActive.Size = New System.Drawing.Size(67, 17)
        Me.CHK_IsActive.TabIndex = 83
        Me.CHK_IsActive.Text = "Is Active"
        Me.CHK_IsActive.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(11, 188)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 19)
        Me.Label1.TabIndex = 82
        Me.Label1.Text = "Input format"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_InputFormat
        '
        Me.CBX_InputFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_InputFormat.FormattingEnabled = True
        Me.CBX_InputFormat.Items.AddRange(New Object() {"Not defined", "Geokon", "LoadSensing .csv summary file", "LoadSensing .csv indidual node file", "LoadSensing .cvs node file crack meters-pressure cells"})
        Me.CBX_InputFormat.Location = New System.Drawing.Point(99, 187)
        Me.CBX_InputFormat.Name = "CBX_InputFormat"
        Me.CBX_InputFormat.Size = New System.Drawing.Size(164, 21)
        Me.CBX_InputFormat.TabIndex = 81
        '
        'LBL_InstId
        '
        Me.LBL_InstId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_InstId.Location = New System.Drawing.Point(9, 18)
        Me.LBL_InstId.Name = "LBL_InstId"
        Me.LBL_InstId.Size = New System.Drawing.Size(85, 17)
        Me.LBL_InstId.TabIndex = 12
        Me.LBL_InstId.Text = "Inst ID"
        Me.LBL_InstId.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_InstType
        '
        Me.LBL_InstType.Location = New System.Drawing.Point(16, 156)
        Me.LBL_InstType.Name = "LBL_InstType"
        Me.LBL_InstType.Size = New System.Drawing.Size(77, 19)
        Me.LBL_InstType.TabIndex = 10
        Me.LBL_InstType.Text = "Type"
        Me.LBL_InstType.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_InstName
        '
        Me.LBL_InstName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LBL_InstName.Location = New System.Drawing.Point(14, 44)
        Me.LBL_InstName.Name = "LBL_InstName"
        Me.LBL_InstName.Size = New System.Drawing.Size(79, 17)
        Me.LBL_InstName.TabIndex = 17
        Me.LBL_InstName.Text = "Name"
        Me.LBL_InstName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LBL_InstDate
        '
        Me.LBL_InstDate.Location = New System.Drawing.Point(8, 71)
        Me.LBL_InstDate.Name = "LBL_InstDate"
        Me.LBL_InstDate.Size = New System.Drawing.Size(87, 18)
        Me.LBL_InstDate.TabIndex = 20
        Me.LBL_InstDate.Text = "Date"
        Me.LBL_InstDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Type
        '
        Me.CBX_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Type.FormattingEnabled = True
        Me.CBX_Type.Items.AddRange(New Object() {"Not defined", "Tiltmeter", "Load cell", "Strain gage", "Pressure meter", "Water level", "Crack meter", "Extensometer", "Temperature", "3D Stress", "Slough", "Convergence", "Rebar/Bolt force", "Displacement"})
        Me.CBX_Type.Location = New System.Drawing.Point(99, 155)
        Me.CBX_Type.Name = "CBX_Type"
        Me.CBX_Type.Size = New System.Drawing.Size(143, 21)
        Me.CBX_Type.TabIndex = 80
        '
        'CBX_Status
        '
        Me.CBX_Status.FormattingEnabled = True
        Me.CBX_Status.Items.AddRange(New Object() {"Active", "Abandoned", "Destroyed"})
        Me.CBX_Status.Location = New System.Drawing.Point(99, 129)
        Me.CBX_Status.Name = "CBX_Status"
        Me.CBX_Status.Size = New System.Drawing.Size(100, 21)
        Me.CBX_Status.TabIndex = 79
        '
        'LBL_InstStatus
        '
        Me.LBL_InstStatus.Location = New System.Drawing.Point(14, 131)
        Me.LBL_InstStatus.Name = "LBL_InstStatus"
        Me.LBL_InstStatus.Size = New System.Drawing.Size(83, 17)
        Me.LBL_InstStatus.TabIndex = 27
        Me.LBL_InstStatus.Text = "Status"
        Me.LBL_InstStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ID
        '
        Me.TXT_ID.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_ID.Enabled = False
        Me.TXT_ID.Location = New System.Drawing.Point(100, 17)
        Me.TXT_ID.Name = "TXT_ID"
        Me.TXT_ID.Size = New System.Drawing.Size(100, 20)
        Me.TXT_ID.TabIndex = 30
        Me.TXT_ID.Text = "0"
        '
        'TXT_NAME
        '
        Me.TXT_NAME.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_NAME.Location = New System.Drawing.Point(99, 43)
        Me.TXT_NAME.Name = "TXT_NAME"
        Me.TXT_NAME.Size = New System.Drawing.Size(143, 20)
        Me.TXT_NAME.TabIndex = 41
        Me.TXT_NAME.Text = "Inst Name"
        '
        'TXT_DATE
        '
        Me.TXT_DATE.BackColor = System.Drawing.Color.White
        Me.TXT_DATE.Location = New System.Drawing.Point(100, 69)
        Me.TXT_DATE.Name = "TXT_DATE"
        Me.TXT_DATE.Size = New System.Drawing.Size(142, 20)
        Me.TXT_DATE.TabIndex = 43
        Me.TXT_DATE.Text = "Installation date"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTN_Ok)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.BTN_Cancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 644)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1074, 33)
        Me.Panel2.TabIndex = 90
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "bd82ca4a-9416-4285-a347-76cbcca48a4c"
        Me.BTN_Ok.Location = New System.Drawing.Point(937, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 33)
        Me.BTN_Ok.TabIndex = 0
        Me.BTN_Ok.Text = "OK"
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(997, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(17, 33)
        Me.Panel1.TabIndex = 2
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "d3d9a454-25ac-4d77-b148-531ede1531a4"
        Me.BTN_Cancel.Location = New System.Drawing.Point(1014, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 33)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PAN_ACCESS_PASS)
        Me.GroupBox1.Controls.Add(Me.PAN_FILE_CONNECT)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(292, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(782, 108)
        Me.GroupBox1.TabIndex = 91
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "2. File connection"
        '
        'PAN_ACCESS_PASS
        '
        Me.PAN_ACCESS_PASS.Controls.Add(Me.Panel5)
        Me.PAN_ACCESS_PASS.Controls.Add(Me.Panel4)
        Me.PAN_ACCESS_PASS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_ACCESS_PASS.Location = New System.Drawing.Point(3, 62)
        Me.PAN_ACCESS_PASS.Name = "PAN_ACCESS_PASS"
        Me.PAN_ACCESS_PASS.Size = New System.Drawing.Size(776, 43)
        Me.PAN_ACCESS_PASS.TabIndex = 11
        Me.PAN_ACCESS_PASS.Visible = False
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.PAN_AUTHENTICATE)
        Me.Panel5.Controls.Add(Me.CHK_Login)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(776, 19)
        Me.Panel5.TabIndex = 3
        '
        'PAN_AUTHENTICATE
        '
        Me.PAN_AUTHENTICATE.Controls.Add(Me.Label38)
        Me.PAN_AUTHENTICATE.Controls.Add(Me.TXT_PASS)
        Me.PAN_AUTHENTICATE.Controls.Add(Me.Label37)
        Me.PAN_AUTHENTICATE.Controls.Add(Me.TXT_USER)
        Me.PAN_AUTHENTICATE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_AUTHENTICATE.Location = New System.Drawing.Point(135, 0)
        Me.PAN_AUTHENTICATE.Name = "PAN_AUTHENTICATE"
        Me.PAN_AUTHENTICATE.Size = New System.Drawing.Size(641, 19)
        Me.PAN_AUTHENTICATE.TabIndex = 2
        Me.PAN_AUTHENTICATE.Visible = False
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(293, -1)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(98, 20)
        Me.Label38.TabIndex = 6
        Me.Label38.Text = "Password"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PASS
        '
        Me.TXT_PASS.Location = New System.Drawing.Point(395, 0)
        Me.TXT_PASS.Name = "TXT_PASS"
        Me.TXT_PASS.Size = New System.Drawing.Size(204, 20)
        Me.TXT_PASS.TabIndex = 5
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(-3, -1)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(65, 20)
        Me.Label37.TabIndex = 4
        Me.Label37.Text = "User ID"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_USER
        '
        Me.TXT_USER.Location = New System.Drawing.Point(61, -1)
        Me.TXT_USER.Name = "TXT_USER"
        Me.TXT_USER.Size = New System.Drawing.Size(226, 20)
        Me.TXT_USER.TabIndex = 3
        '
        'CHK_Login
        '
        Me.CHK_Login.AutoSize = True
        Me.CHK_Login.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_Login.Location = New System.Drawing.Point(0, 0)
        Me.CHK_Login.Name = "CHK_Login"
        Me.CHK_Login.Size = New System.Drawing.Size(135, 19)
        Me.CHK_Login.TabIndex = 1
        Me.CHK_Login.Text = "Authentication required"
        Me.CHK_Login.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.TXT_URL)
        Me.Panel4.Controls.Add(Me.Label34)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 22)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(776, 21)
        Me.Panel4.TabIndex = 2
        '
        'TXT_URL
        '
        Me.TXT_URL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_URL.Location = New System.Drawing.Point(137, 0)
        Me.TXT_URL.Name = "TXT_URL"
        Me.TXT_URL.Size = New System.Drawing.Size(639, 20)
        Me.TXT_URL.TabIndex = 1
        '
        'Label34
        '
        Me.Label34.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label34.Location = New System.Drawing.Point(0, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(137, 21)
        Me.Label34.TabIndex = 83
        Me.Label34.Text = "Database URL"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_FILE_CONNECT
        '
        Me.PAN_FILE_CONNECT.Controls.Add(Me.TXT_LocalFileName)
        Me.PAN_FILE_CONNECT.Controls.Add(Me.BTN_OpenInclFolder)
        Me.PAN_FILE_CONNECT.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_FILE_CONNECT.Location = New System.Drawing.Point(3, 40)
        Me.PAN_FILE_CONNECT.Name = "PAN_FILE_CONNECT"
        Me.PAN_FILE_CONNECT.Size = New System.Drawing.Size(776, 22)
        Me.PAN_FILE_CONNECT.TabIndex = 10
        '
        'TXT_LocalFileName
        '
        Me.TXT_LocalFileName.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_LocalFileName.Location = New System.Drawing.Point(0, 0)
        Me.TXT_LocalFileName.Name = "TXT_LocalFileName"
        Me.TXT_LocalFileName.Size = New System.Drawing.Size(746, 20)
        Me.TXT_LocalFileName.TabIndex = 1
        '
        'BTN_OpenInclFolder
        '
        Me.BTN_OpenInclFolder.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_OpenInclFolder.Id = "e60a73d7-08f8-4aee-a98c-01467ae7f2c8"
        Me.BTN_OpenInclFolder.Location = New System.Drawing.Point(746, 0)
        Me.BTN_OpenInclFolder.Name = "BTN_OpenInclFolder"
        Me.BTN_OpenInclFolder.Size = New System.Drawing.Size(30, 22)
        Me.BTN_OpenInclFolder.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_OpenInclFolder.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_OpenInclFolder.TabIndex = 8
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CBX_CONNECTION_TYPE)
        Me.Panel3.Controls.Add(Me.Label32)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(776, 24)
        Me.Panel3.TabIndex = 9
        '
        'CBX_CONNECTION_TYPE
        '
        Me.CBX_CONNECTION_TYPE.Dock = System.Windows.Forms.DockStyle.Left
        Me.CBX_CONNECTION_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CONNECTION_TYPE.FormattingEnabled = True
        Me.CBX_CONNECTION_TYPE.Items.AddRange(New Object() {"Not defined", "General file folder file (updated from remote source)", "Folder file in sensor folder (updated from remote source)", "Website", "YieldPoint database API"})
        Me.CBX_CONNECTION_TYPE.Location = New System.Drawing.Point(137, 0)
        Me.CBX_CONNECTION_TYPE.Name = "CBX_CONNECTION_TYPE"
        Me.CBX_CONNECTION_TYPE.Size = New System.Drawing.Size(330, 21)
        Me.CBX_CONNECTION_TYPE.TabIndex = 83
        '
        'Label32
        '
        Me.Label32.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label32.Location = New System.Drawing.Point(0, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(137, 24)
        Me.Label32.TabIndex = 82
        Me.Label32.Text = "Type of Source Data"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GRB_CHANNELS)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(292, 108)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(782, 536)
        Me.GroupBox2.TabIndex = 92
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "3. Sensor Channels"
        '
        'GRB_CHANNELS
        '
        Me.GRB_CHANNELS.Controls.Add(Me.TabControl2)
        Me.GRB_CHANNELS.Controls.Add(Me.TXT_ParentChannelName)
        Me.GRB_CHANNELS.Controls.Add(Me.CHK_HasParent)
        Me.GRB_CHANNELS.Controls.Add(Me.CHK_CHANNEL_IsActive)
        Me.GRB_CHANNELS.Controls.Add(Me.Label12)
        Me.GRB_CHANNELS.Controls.Add(Me.TXT_Units)
        Me.GRB_CHANNELS.Controls.Add(Me.Label11)
        Me.GRB_CHANNELS.Controls.Add(Me.TXT_UnitsRaw)
        Me.GRB_CHANNELS.Controls.Add(Me.Label7)
        Me.GRB_CHANNELS.Controls.Add(Me.CBX_CHANNEL_TYPE)
        Me.GRB_CHANNELS.Controls.Add(Me.Label6)
        Me.GRB_CHANNELS.Controls.Add(Me.TXT_ChannelNumber)
        Me.GRB_CHANNELS.Controls.Add(Me.Label5)
        Me.GRB_CHANNELS.Controls.Add(Me.TXT_CHANNEL_NAME)
        Me.GRB_CHANNELS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_CHANNELS.Location = New System.Drawing.Point(190, 16)
        Me.GRB_CHANNELS.Name = "GRB_CHANNELS"
        Me.GRB_CHANNELS.Size = New System.Drawing.Size(589, 517)
        Me.GRB_CHANNELS.TabIndex = 2
        Me.GRB_CHANNELS.TabStop = False
        Me.GRB_CHANNELS.Text = "Sensor-Channel Settings"
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TAB_SENSOR)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Controls.Add(Me.TabPage8)
        Me.TabControl2.Controls.Add(Me.TabPage9)
        Me.TabControl2.Location = New System.Drawing.Point(6, 126)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(580, 385)
        Me.TabControl2.TabIndex = 108
        '
        'TAB_SENSOR
        '
        Me.TAB_SENSOR.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TAB_SENSOR.Controls.Add(Me.CHK_UseConversion)
        Me.TAB_SENSOR.Controls.Add(Me.PAN_CONV)
        Me.TAB_SENSOR.Location = New System.Drawing.Point(4, 22)
        Me.TAB_SENSOR.Name = "TAB_SENSOR"
        Me.TAB_SENSOR.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_SENSOR.Size = New System.Drawing.Size(572, 359)
        Me.TAB_SENSOR.TabIndex = 0
        Me.TAB_SENSOR.Text = "Conversion"
        '
        'CHK_UseConversion
        '
        Me.CHK_UseConversion.AutoSize = True
        Me.CHK_UseConversion.Location = New System.Drawing.Point(10, 6)
        Me.CHK_UseConversion.Name = "CHK_UseConversion"
        Me.CHK_UseConversion.Size = New System.Drawing.Size(243, 17)
        Me.CHK_UseConversion.TabIndex = 87
        Me.CHK_UseConversion.Text = "Use conversion factor from raw data to values"
        Me.CHK_UseConversion.UseVisualStyleBackColor = True
        '
        'PAN_CONV
        '
        Me.PAN_CONV.Controls.Add(Me.PAN_C1)
        Me.PAN_CONV.Controls.Add(Me.PAN_B1)
        Me.PAN_CONV.Controls.Add(Me.PAN_a1)
        Me.PAN_CONV.Controls.Add(Me.PAN_OFFSET)
        Me.PAN_CONV.Controls.Add(Me.PAN_K)
        Me.PAN_CONV.Controls.Add(Me.PAN_CONV_FACTOR)
        Me.PAN_CONV.Controls.Add(Me.CBX_EQ_TYPE)
        Me.PAN_CONV.Location = New System.Drawing.Point(5, 29)
        Me.PAN_CONV.Name = "PAN_CONV"
        Me.PAN_CONV.Size = New System.Drawing.Size(280, 200)
        Me.PAN_CONV.TabIndex = 95
        Me.PAN_CONV.Visible = False
        '
        'PAN_C1
        '
        Me.PAN_C1.Controls.Add(Me.Label31)
        Me.PAN_C1.Controls.Add(Me.TXT_C1)
        Me.PAN_C1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_C1.Location = New System.Drawing.Point(0, 151)
        Me.PAN_C1.Name = "PAN_C1"
        Me.PAN_C1.Size = New System.Drawing.Size(280, 26)
        Me.PAN_C1.TabIndex = 96
        Me.PAN_C1.Visible = False
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(58, 5)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(70, 17)
        Me.Label31.TabIndex = 88
        Me.Label31.Text = "c1"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_C1
        '
        Me.TXT_C1.BackColor = System.Drawing.Color.White
        Me.TXT_C1.Location = New System.Drawing.Point(133, 3)
        Me.TXT_C1.Name = "TXT_C1"
        Me.TXT_C1.Size = New System.Drawing.Size(143, 20)
        Me.TXT_C1.TabIndex = 89
        Me.TXT_C1.Text = "Inst Name"
        '
        'PAN_B1
        '
        Me.PAN_B1.Controls.Add(Me.Label30)
        Me.PAN_B1.Controls.Add(Me.TXT_B1)
        Me.PAN_B1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_B1.Location = New System.Drawing.Point(0, 125)
        Me.PAN_B1.Name = "PAN_B1"
        Me.PAN_B1.Size = New System.Drawing.Size(280, 26)
        Me.PAN_B1.TabIndex = 95
        Me.PAN_B1.Visible = False
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(58, 5)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(70, 17)
        Me.Label30.TabIndex = 88
        Me.Label30.Text = "b1"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_B1
        '
        Me.TXT_B1.BackColor = System.Drawing.Color.White
        Me.TXT_B1.Location = New System.Drawing.Point(133, 3)
        Me.TXT_B1.Name = "TXT_B1"
        Me.TXT_B1.Size = New System.Drawing.Size(143, 20)
        Me.TXT_B1.TabIndex = 89
        Me.TXT_B1.Text = "Inst Name"
        '
        'PAN_a1
        '
        Me.PAN_a1.Controls.Add(Me.Label29)
        Me.PAN_a1.Controls.Add(Me.TXT_a1)
        Me.PAN_a1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_a1.Location = New System.Drawing.Point(0, 99)
        Me.PAN_a1.Name = "PAN_a1"
        Me.PAN_a1.Size = New System.Drawing.Size(280, 26)
        Me.PAN_a1.TabIndex = 94
        Me.PAN_a1.Visible = False
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(58, 5)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(70, 17)
        Me.Label29.TabIndex = 88
        Me.Label29.Text = "a1"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_a1
        '
        Me.TXT_a1.BackColor = System.Drawing.Color.White
        Me.TXT_a1.Location = New System.Drawing.Point(133, 3)
        Me.TXT_a1.Name = "TXT_a1"
        Me.TXT_a1.Size = New System.Drawing.Size(143, 20)
        Me.TXT_a1.TabIndex = 89
        Me.TXT_a1.Text = "Inst Name"
        '
        'PAN_OFFSET
        '
        Me.PAN_OFFSET.Controls.Add(Me.Label28)
        Me.PAN_OFFSET.Controls.Add(Me.TXT_OFFSET)
        Me.PAN_OFFSET.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_OFFSET.Location = New System.Drawing.Point(0, 73)
        Me.PAN_OFFSET.Name = "PAN_OFFSET"
        Me.PAN_OFFSET.Size = New System.Drawing.Size(280, 26)
        Me.PAN_OFFSET.TabIndex = 93
        Me.PAN_OFFSET.Visible = False
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(15, 5)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(113, 17)
        Me.Label28.TabIndex = 88
        Me.Label28.Text = "Offset"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_OFFSET
        '
        Me.TXT_OFFSET.BackColor = System.Drawing.Color.White
        Me.TXT_OFFSET.Location = New System.Drawing.Point(133, 3)
        Me.TXT_OFFSET.Name = "TXT_OFFSET"
        Me.TXT_OFFSET.Size = New System.Drawing.Size(143, 20)
        Me.TXT_OFFSET.TabIndex = 89
        Me.TXT_OFFSET.Text = "Inst Name"
        '
        'PAN_K
        '
        Me.PAN_K.Controls.Add(Me.Label21)
        Me.PAN_K.Controls.Add(Me.TXT_K)
        Me.PAN_K.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_K.Location = New System.Drawing.Point(0, 47)
        Me.PAN_K.Name = "PAN_K"
        Me.PAN_K.Size = New System.Drawing.Size(280, 26)
        Me.PAN_K.TabIndex = 92
        Me.PAN_K.Visible = False
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(15, 5)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(113, 17)
        Me.Label21.TabIndex = 88
        Me.Label21.Text = "Temperature factor k"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_K
        '
        Me.TXT_K.BackColor = System.Drawing.Color.White
        Me.TXT_K.Location = New System.Drawing.Point(133, 3)
        Me.TXT_K.Name = "TXT_K"
        Me.TXT_K.Size = New System.Drawing.Size(143, 20)
        Me.TXT_K.TabIndex = 89
        Me.TXT_K.Text = "Inst Name"
        '
        'PAN_CONV_FACTOR
        '
        Me.PAN_CONV_FACTOR.Controls.Add(Me.Label10)
        Me.PAN_CONV_FACTOR.Controls.Add(Me.TXT_ConversionFactor)
        Me.PAN_CONV_FACTOR.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_CONV_FACTOR.Location = New System.Drawing.Point(0, 21)
        Me.PAN_CONV_FACTOR.Name = "PAN_CONV_FACTOR"
        Me.PAN_CONV_FACTOR.Size = New System.Drawing.Size(280, 26)
        Me.PAN_CONV_FACTOR.TabIndex = 91
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(15, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(113, 17)
        Me.Label10.TabIndex = 88
        Me.Label10.Text = "Conversion factor m"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ConversionFactor
        '
        Me.TXT_ConversionFactor.BackColor = System.Drawing.Color.White
        Me.TXT_ConversionFactor.Location = New System.Drawing.Point(133, 3)
        Me.TXT_ConversionFactor.Name = "TXT_ConversionFactor"
        Me.TXT_ConversionFactor.Size = New System.Drawing.Size(143, 20)
        Me.TXT_ConversionFactor.TabIndex = 89
        Me.TXT_ConversionFactor.Text = "Inst Name"
        '
        'CBX_EQ_TYPE
        '
        Me.CBX_EQ_TYPE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_EQ_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_EQ_TYPE.FormattingEnabled = True
        Me.CBX_EQ_TYPE.Items.AddRange(New Object() {"Linear factor x raw", "Linear B m(Ri - Ro) + k (Ti - To) + offset", "Thermistor YSI44005"})
        Me.CBX_EQ_TYPE.Location = New System.Drawing.Point(0, 0)
        Me.CBX_EQ_TYPE.Name = "CBX_EQ_TYPE"
        Me.CBX_EQ_TYPE.Size = New System.Drawing.Size(280, 21)
        Me.CBX_EQ_TYPE.TabIndex = 90
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.Label56)
        Me.TabPage6.Controls.Add(Me.TXT_CHANNEL_DESCRIBE)
        Me.TabPage6.Controls.Add(Me.TXT_CHANNEL_HEADER_COLUMN_READ)
        Me.TabPage6.Controls.Add(Me.Label8)
        Me.TabPage6.Controls.Add(Me.TXT_HEADER_TYPE_VALUE)
        Me.TabPage6.Controls.Add(Me.Label9)
        Me.TabPage6.Controls.Add(Me.Label13)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(572, 359)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Text Input"
        '
        'Label56
        '
        Me.Label56.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label56.Location = New System.Drawing.Point(3, 3)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(566, 32)
        Me.Label56.TabIndex = 98
        Me.Label56.Text = "These column headers are used to identify the sensor channel in the raw text file" & _
            ". These options are not used when there is a database connection."
        '
        'TXT_CHANNEL_DESCRIBE
        '
        Me.TXT_CHANNEL_DESCRIBE.BackColor = System.Drawing.Color.White
        Me.TXT_CHANNEL_DESCRIBE.Location = New System.Drawing.Point(112, 72)
        Me.TXT_CHANNEL_DESCRIBE.Name = "TXT_CHANNEL_DESCRIBE"
        Me.TXT_CHANNEL_DESCRIBE.Size = New System.Drawing.Size(141, 20)
        Me.TXT_CHANNEL_DESCRIBE.TabIndex = 97
        Me.TXT_CHANNEL_DESCRIBE.Text = "Description"
        '
        'TXT_CHANNEL_HEADER_COLUMN_READ
        '
        Me.TXT_CHANNEL_HEADER_COLUMN_READ.BackColor = System.Drawing.Color.White
        Me.TXT_CHANNEL_HEADER_COLUMN_READ.Location = New System.Drawing.Point(112, 96)
        Me.TXT_CHANNEL_HEADER_COLUMN_READ.Name = "TXT_CHANNEL_HEADER_COLUMN_READ"
        Me.TXT_CHANNEL_HEADER_COLUMN_READ.Size = New System.Drawing.Size(141, 20)
        Me.TXT_CHANNEL_HEADER_COLUMN_READ.TabIndex = 84
        Me.TXT_CHANNEL_HEADER_COLUMN_READ.Text = "Inst Name"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(6, 97)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(104, 17)
        Me.Label8.TabIndex = 83
        Me.Label8.Text = "Header column"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HEADER_TYPE_VALUE
        '
        Me.TXT_HEADER_TYPE_VALUE.BackColor = System.Drawing.Color.White
        Me.TXT_HEADER_TYPE_VALUE.Location = New System.Drawing.Point(112, 122)
        Me.TXT_HEADER_TYPE_VALUE.Name = "TXT_HEADER_TYPE_VALUE"
        Me.TXT_HEADER_TYPE_VALUE.Size = New System.Drawing.Size(141, 20)
        Me.TXT_HEADER_TYPE_VALUE.TabIndex = 86
        Me.TXT_HEADER_TYPE_VALUE.Text = "Inst Name"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(6, 123)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(104, 17)
        Me.Label9.TabIndex = 85
        Me.Label9.Text = "Header type value"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(6, 73)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(104, 17)
        Me.Label13.TabIndex = 96
        Me.Label13.Text = "Header Description"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.CHK_HAS_COORD)
        Me.TabPage5.Controls.Add(Me.GRB_SENS_COORD)
        Me.TabPage5.Controls.Add(Me.CHK_HasDepth)
        Me.TabPage5.Controls.Add(Me.PAN_DIRECTION)
        Me.TabPage5.Controls.Add(Me.PAN_DEPTH)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(572, 359)
        Me.TabPage5.TabIndex = 2
        Me.TabPage5.Text = "Coordinates"
        '
        'CHK_HAS_COORD
        '
        Me.CHK_HAS_COORD.AutoSize = True
        Me.CHK_HAS_COORD.Location = New System.Drawing.Point(15, 6)
        Me.CHK_HAS_COORD.Name = "CHK_HAS_COORD"
        Me.CHK_HAS_COORD.Size = New System.Drawing.Size(178, 17)
        Me.CHK_HAS_COORD.TabIndex = 99
        Me.CHK_HAS_COORD.Text = "Sensor has different coordinates"
        Me.CHK_HAS_COORD.UseVisualStyleBackColor = True
        '
        'GRB_SENS_COORD
        '
        Me.GRB_SENS_COORD.Controls.Add(Me.Label14)
        Me.GRB_SENS_COORD.Controls.Add(Me.TXT_SENS_LAT)
        Me.GRB_SENS_COORD.Controls.Add(Me.Label15)
        Me.GRB_SENS_COORD.Controls.Add(Me.TXT_SENS_LONG)
        Me.GRB_SENS_COORD.Controls.Add(Me.Label16)
        Me.GRB_SENS_COORD.Controls.Add(Me.TXT_SENS_Y)
        Me.GRB_SENS_COORD.Controls.Add(Me.L6)
        Me.GRB_SENS_COORD.Controls.Add(Me.Label18)
        Me.GRB_SENS_COORD.Controls.Add(Me.TXT_SENS_X)
        Me.GRB_SENS_COORD.Controls.Add(Me.L2)
        Me.GRB_SENS_COORD.Controls.Add(Me.Label20)
        Me.GRB_SENS_COORD.Controls.Add(Me.L1)
        Me.GRB_SENS_COORD.Controls.Add(Me.TXT_SENS_Z)
        Me.GRB_SENS_COORD.Location = New System.Drawing.Point(7, 32)
        Me.GRB_SENS_COORD.Name = "GRB_SENS_COORD"
        Me.GRB_SENS_COORD.Size = New System.Drawing.Size(224, 152)
        Me.GRB_SENS_COORD.TabIndex = 98
        Me.GRB_SENS_COORD.TabStop = False
        Me.GRB_SENS_COORD.Text = "Coordinates"
        Me.GRB_SENS_COORD.Visible = False
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(15, 122)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(78, 20)
        Me.Label14.TabIndex = 90
        Me.Label14.Text = "Latitude"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SENS_LAT
        '
        Me.TXT_SENS_LAT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SENS_LAT.Location = New System.Drawing.Point(96, 123)
        Me.TXT_SENS_LAT.Name = "TXT_SENS_LAT"
        Me.TXT_SENS_LAT.Size = New System.Drawing.Size(88, 20)
        Me.TXT_SENS_LAT.TabIndex = 91
        Me.TXT_SENS_LAT.Text = "xpos"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(1, 97)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(93, 20)
        Me.Label15.TabIndex = 88
        Me.Label15.Text = "Longitude"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SENS_LONG
        '
        Me.TXT_SENS_LONG.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SENS_LONG.Location = New System.Drawing.Point(96, 97)
        Me.TXT_SENS_LONG.Name = "TXT_SENS_LONG"
        Me.TXT_SENS_LONG.Size = New System.Drawing.Size(88, 20)
        Me.TXT_SENS_LONG.TabIndex = 89
        Me.TXT_SENS_LONG.Text = "xpos"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(55, 74)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(39, 17)
        Me.Label16.TabIndex = 85
        Me.Label16.Text = "Y"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SENS_Y
        '
        Me.TXT_SENS_Y.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SENS_Y.Location = New System.Drawing.Point(96, 71)
        Me.TXT_SENS_Y.Name = "TXT_SENS_Y"
        Me.TXT_SENS_Y.Size = New System.Drawing.Size(88, 20)
        Me.TXT_SENS_Y.TabIndex = 86
        Me.TXT_SENS_Y.Text = "ypos"
        '
        'L6
        '
        Me.L6.AutoSize = True
        Me.L6.Location = New System.Drawing.Point(187, 74)
        Me.L6.Name = "L6"
        Me.L6.Size = New System.Drawing.Size(9, 13)
        Me.L6.TabIndex = 87
        Me.L6.Text = "l"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(47, 44)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(46, 20)
        Me.Label18.TabIndex = 82
        Me.Label18.Text = "X"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SENS_X
        '
        Me.TXT_SENS_X.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SENS_X.Location = New System.Drawing.Point(96, 45)
        Me.TXT_SENS_X.Name = "TXT_SENS_X"
        Me.TXT_SENS_X.Size = New System.Drawing.Size(88, 20)
        Me.TXT_SENS_X.TabIndex = 83
        Me.TXT_SENS_X.Text = "xpos"
        '
        'L2
        '
        Me.L2.AutoSize = True
        Me.L2.Location = New System.Drawing.Point(187, 48)
        Me.L2.Name = "L2"
        Me.L2.Size = New System.Drawing.Size(9, 13)
        Me.L2.TabIndex = 84
        Me.L2.Text = "l"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(5, 20)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(85, 16)
        Me.Label20.TabIndex = 79
        Me.Label20.Text = "Elevation"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'L1
        '
        Me.L1.AutoSize = True
        Me.L1.Location = New System.Drawing.Point(187, 22)
        Me.L1.Name = "L1"
        Me.L1.Size = New System.Drawing.Size(9, 13)
        Me.L1.TabIndex = 81
        Me.L1.Text = "l"
        '
        'TXT_SENS_Z
        '
        Me.TXT_SENS_Z.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SENS_Z.Location = New System.Drawing.Point(96, 19)
        Me.TXT_SENS_Z.Name = "TXT_SENS_Z"
        Me.TXT_SENS_Z.Size = New System.Drawing.Size(88, 20)
        Me.TXT_SENS_Z.TabIndex = 80
        Me.TXT_SENS_Z.Text = "zpos"
        '
        'CHK_HasDepth
        '
        Me.CHK_HasDepth.AutoSize = True
        Me.CHK_HasDepth.Location = New System.Drawing.Point(15, 198)
        Me.CHK_HasDepth.Name = "CHK_HasDepth"
        Me.CHK_HasDepth.Size = New System.Drawing.Size(132, 17)
        Me.CHK_HasDepth.TabIndex = 104
        Me.CHK_HasDepth.Text = "Specify depth/position"
        Me.CHK_HasDepth.UseVisualStyleBackColor = True
        '
        'PAN_DIRECTION
        '
        Me.PAN_DIRECTION.Controls.Add(Me.Label19)
        Me.PAN_DIRECTION.Controls.Add(Me.Label17)
        Me.PAN_DIRECTION.Controls.Add(Me.TXT_DIRECTION)
        Me.PAN_DIRECTION.Location = New System.Drawing.Point(10, 269)
        Me.PAN_DIRECTION.Name = "PAN_DIRECTION"
        Me.PAN_DIRECTION.Size = New System.Drawing.Size(226, 34)
        Me.PAN_DIRECTION.TabIndex = 103
        Me.PAN_DIRECTION.Visible = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(183, 9)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(25, 13)
        Me.Label19.TabIndex = 89
        Me.Label19.Text = "deg"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(27, 7)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(63, 17)
        Me.Label17.TabIndex = 87
        Me.Label17.Text = "Azimuth"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DIRECTION
        '
        Me.TXT_DIRECTION.BackColor = System.Drawing.Color.White
        Me.TXT_DIRECTION.Location = New System.Drawing.Point(92, 6)
        Me.TXT_DIRECTION.Name = "TXT_DIRECTION"
        Me.TXT_DIRECTION.Size = New System.Drawing.Size(88, 20)
        Me.TXT_DIRECTION.TabIndex = 88
        Me.TXT_DIRECTION.Text = "Inst Name"
        '
        'PAN_DEPTH
        '
        Me.PAN_DEPTH.Controls.Add(Me.BTN_RESET_COORD_CHANNEL)
        Me.PAN_DEPTH.Controls.Add(Me.L7)
        Me.PAN_DEPTH.Controls.Add(Me.Label40)
        Me.PAN_DEPTH.Controls.Add(Me.TXT_DEPTH)
        Me.PAN_DEPTH.Location = New System.Drawing.Point(9, 218)
        Me.PAN_DEPTH.Name = "PAN_DEPTH"
        Me.PAN_DEPTH.Size = New System.Drawing.Size(412, 34)
        Me.PAN_DEPTH.TabIndex = 105
        Me.PAN_DEPTH.Visible = False
        '
        'BTN_RESET_COORD_CHANNEL
        '
        Me.BTN_RESET_COORD_CHANNEL.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_RESET_COORD_CHANNEL.Id = "9bc1de7f-4b27-4ba1-a7a6-4b7831943ccd"
        Me.BTN_RESET_COORD_CHANNEL.Location = New System.Drawing.Point(242, 0)
        Me.BTN_RESET_COORD_CHANNEL.Name = "BTN_RESET_COORD_CHANNEL"
        Me.BTN_RESET_COORD_CHANNEL.Size = New System.Drawing.Size(170, 34)
        Me.BTN_RESET_COORD_CHANNEL.TabIndex = 106
        Me.BTN_RESET_COORD_CHANNEL.Text = "Reset coordinates based on depth"
        '
        'L7
        '
        Me.L7.AutoSize = True
        Me.L7.Location = New System.Drawing.Point(183, 9)
        Me.L7.Name = "L7"
        Me.L7.Size = New System.Drawing.Size(25, 13)
        Me.L7.TabIndex = 89
        Me.L7.Text = "deg"
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(-2, 7)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(92, 17)
        Me.Label40.TabIndex = 87
        Me.Label40.Text = "Depth/Position"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DEPTH
        '
        Me.TXT_DEPTH.BackColor = System.Drawing.Color.White
        Me.TXT_DEPTH.Location = New System.Drawing.Point(92, 6)
        Me.TXT_DEPTH.Name = "TXT_DEPTH"
        Me.TXT_DEPTH.Size = New System.Drawing.Size(88, 20)
        Me.TXT_DEPTH.TabIndex = 88
        Me.TXT_DEPTH.Text = "Inst Name"
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage7.Controls.Add(Me.CHK_SENSOR_STYLE)
        Me.TabPage7.Controls.Add(Me.GRB_SENSOR_STYLE)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(572, 359)
        Me.TabPage7.TabIndex = 3
        Me.TabPage7.Text = "Style"
        '
        'CHK_SENSOR_STYLE
        '
        Me.CHK_SENSOR_STYLE.AutoSize = True
        Me.CHK_SENSOR_STYLE.Location = New System.Drawing.Point(3, 3)
        Me.CHK_SENSOR_STYLE.Name = "CHK_SENSOR_STYLE"
        Me.CHK_SENSOR_STYLE.Size = New System.Drawing.Size(129, 17)
        Me.CHK_SENSOR_STYLE.TabIndex = 100
        Me.CHK_SENSOR_STYLE.Text = "Use different line style"
        Me.CHK_SENSOR_STYLE.UseVisualStyleBackColor = True
        '
        'GRB_SENSOR_STYLE
        '
        Me.GRB_SENSOR_STYLE.Controls.Add(Me.CBX_SENSOR_MARKER_SIZE)
        Me.GRB_SENSOR_STYLE.Controls.Add(Me.Label24)
        Me.GRB_SENSOR_STYLE.Controls.Add(Me.CBX_SENSOR_MARKER_STYLE)
        Me.GRB_SENSOR_STYLE.Controls.Add(Me.Label25)
        Me.GRB_SENSOR_STYLE.Controls.Add(Me.BTN_SENSOR_COLOR)
        Me.GRB_SENSOR_STYLE.Controls.Add(Me.Label26)
        Me.GRB_SENSOR_STYLE.Location = New System.Drawing.Point(3, 26)
        Me.GRB_SENSOR_STYLE.Name = "GRB_SENSOR_STYLE"
        Me.GRB_SENSOR_STYLE.Size = New System.Drawing.Size(206, 114)
        Me.GRB_SENSOR_STYLE.TabIndex = 100
        Me.GRB_SENSOR_STYLE.TabStop = False
        Me.GRB_SENSOR_STYLE.Text = "Sensor Graphy Style"
        Me.GRB_SENSOR_STYLE.Visible = False
        '
        'CBX_SENSOR_MARKER_SIZE
        '
        Me.CBX_SENSOR_MARKER_SIZE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SENSOR_MARKER_SIZE.FormattingEnabled = True
        Me.CBX_SENSOR_MARKER_SIZE.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "12", "14", "16", "18", "20", "22", "24", "26", "28", "30", "32", "38", "48", "64"})
        Me.CBX_SENSOR_MARKER_SIZE.Location = New System.Drawing.Point(91, 82)
        Me.CBX_SENSOR_MARKER_SIZE.Name = "CBX_SENSOR_MARKER_SIZE"
        Me.CBX_SENSOR_MARKER_SIZE.Size = New System.Drawing.Size(76, 21)
        Me.CBX_SENSOR_MARKER_SIZE.TabIndex = 109
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(19, 86)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(69, 13)
        Me.Label24.TabIndex = 108
        Me.Label24.Text = "Marker size"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SENSOR_MARKER_STYLE
        '
        Me.CBX_SENSOR_MARKER_STYLE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SENSOR_MARKER_STYLE.FormattingEnabled = True
        Me.CBX_SENSOR_MARKER_STYLE.Items.AddRange(New Object() {"Square", "Diamond", "Triangle", "Circle", "XCross", "TriangleDown", "Plus", "Star", "HDash", "VDash"})
        Me.CBX_SENSOR_MARKER_STYLE.Location = New System.Drawing.Point(90, 26)
        Me.CBX_SENSOR_MARKER_STYLE.Name = "CBX_SENSOR_MARKER_STYLE"
        Me.CBX_SENSOR_MARKER_STYLE.Size = New System.Drawing.Size(98, 21)
        Me.CBX_SENSOR_MARKER_STYLE.TabIndex = 104
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(0, 26)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(89, 21)
        Me.Label25.TabIndex = 105
        Me.Label25.Text = "Marker style"
        Me.Label25.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_SENSOR_COLOR
        '
        Me.BTN_SENSOR_COLOR.Location = New System.Drawing.Point(90, 53)
        Me.BTN_SENSOR_COLOR.Name = "BTN_SENSOR_COLOR"
        Me.BTN_SENSOR_COLOR.Size = New System.Drawing.Size(99, 23)
        Me.BTN_SENSOR_COLOR.TabIndex = 106
        Me.BTN_SENSOR_COLOR.Text = "Color"
        Me.BTN_SENSOR_COLOR.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(2, 53)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(88, 21)
        Me.Label26.TabIndex = 107
        Me.Label26.Text = "Line color"
        Me.Label26.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage8.Controls.Add(Me.CHK_CUSTOM_INIT)
        Me.TabPage8.Controls.Add(Me.GRB_INIT_VAL)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(572, 359)
        Me.TabPage8.TabIndex = 4
        Me.TabPage8.Text = "Initial Value"
        '
        'CHK_CUSTOM_INIT
        '
        Me.CHK_CUSTOM_INIT.AutoSize = True
        Me.CHK_CUSTOM_INIT.Location = New System.Drawing.Point(3, 3)
        Me.CHK_CUSTOM_INIT.Name = "CHK_CUSTOM_INIT"
        Me.CHK_CUSTOM_INIT.Size = New System.Drawing.Size(121, 17)
        Me.CHK_CUSTOM_INIT.TabIndex = 101
        Me.CHK_CUSTOM_INIT.Text = "Override initial value"
        Me.CHK_CUSTOM_INIT.UseVisualStyleBackColor = True
        '
        'GRB_INIT_VAL
        '
        Me.GRB_INIT_VAL.Controls.Add(Me.Label27)
        Me.GRB_INIT_VAL.Controls.Add(Me.TXT_USER_INIT_VAL)
        Me.GRB_INIT_VAL.Location = New System.Drawing.Point(1, 21)
        Me.GRB_INIT_VAL.Name = "GRB_INIT_VAL"
        Me.GRB_INIT_VAL.Size = New System.Drawing.Size(228, 29)
        Me.GRB_INIT_VAL.TabIndex = 102
        Me.GRB_INIT_VAL.TabStop = False
        Me.GRB_INIT_VAL.Visible = False
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(10, 5)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(78, 17)
        Me.Label27.TabIndex = 95
        Me.Label27.Text = "Initial value"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_USER_INIT_VAL
        '
        Me.TXT_USER_INIT_VAL.BackColor = System.Drawing.Color.White
        Me.TXT_USER_INIT_VAL.Location = New System.Drawing.Point(92, 3)
        Me.TXT_USER_INIT_VAL.Name = "TXT_USER_INIT_VAL"
        Me.TXT_USER_INIT_VAL.Size = New System.Drawing.Size(90, 20)
        Me.TXT_USER_INIT_VAL.TabIndex = 94
        Me.TXT_USER_INIT_VAL.Text = "Inst Name"
        '
        'TabPage9
        '
        Me.TabPage9.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage9.Controls.Add(Me.PAN_CHAN_ALER_OPT)
        Me.TabPage9.Controls.Add(Me.DGV_Channel_Alerts)
        Me.TabPage9.Controls.Add(Me.Label57)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Size = New System.Drawing.Size(572, 359)
        Me.TabPage9.TabIndex = 5
        Me.TabPage9.Text = "Alerts"
        '
        'PAN_CHAN_ALER_OPT
        '
        Me.PAN_CHAN_ALER_OPT.Controls.Add(Me.BTN_ADD_CHAN_ALERT)
        Me.PAN_CHAN_ALER_OPT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_CHAN_ALER_OPT.Location = New System.Drawing.Point(0, 320)
        Me.PAN_CHAN_ALER_OPT.Name = "PAN_CHAN_ALER_OPT"
        Me.PAN_CHAN_ALER_OPT.Size = New System.Drawing.Size(572, 39)
        Me.PAN_CHAN_ALER_OPT.TabIndex = 86
        '
        'BTN_ADD_CHAN_ALERT
        '
        Me.BTN_ADD_CHAN_ALERT.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ADD_CHAN_ALERT.Id = "62b045aa-236c-4cef-a61b-c068e00ac814"
        Me.BTN_ADD_CHAN_ALERT.Location = New System.Drawing.Point(0, 0)
        Me.BTN_ADD_CHAN_ALERT.Name = "BTN_ADD_CHAN_ALERT"
        Me.BTN_ADD_CHAN_ALERT.Size = New System.Drawing.Size(130, 39)
        Me.BTN_ADD_CHAN_ALERT.TabIndex = 1
        Me.BTN_ADD_CHAN_ALERT.Text = "Add alert"
        '
        'DGV_Channel_Alerts
        '
        Me.DGV_Channel_Alerts.AllowUserToAddRows = False
        Me.DGV_Channel_Alerts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Channel_Alerts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_CHANNEL_ALERTS})
        Me.DGV_Channel_Alerts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Channel_Alerts.Location = New System.Drawing.Point(0, 52)
        Me.DGV_Channel_Alerts.Name = "DGV_Channel_Alerts"
        Me.DGV_Channel_Alerts.Size = New System.Drawing.Size(572, 307)
        Me.DGV_Channel_Alerts.TabIndex = 84
        '
        'COL_CHANNEL_ALERTS
        '
        Me.COL_CHANNEL_ALERTS.HeaderText = "Select Alert"
        Me.COL_CHANNEL_ALERTS.Name = "COL_CHANNEL_ALERTS"
        Me.COL_CHANNEL_ALERTS.Width = 200
        '
        'Label57
        '
        Me.Label57.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label57.Location = New System.Drawing.Point(0, 0)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(572, 52)
        Me.Label57.TabIndex = 85
        Me.Label57.Text = "If alerts are specified at the sensor level these alerts will override the genera" & _
            "l alerts for the sensor/node. Use with caution."
        '
        'TXT_ParentChannelName
        '
        Me.TXT_ParentChannelName.BackColor = System.Drawing.Color.White
        Me.TXT_ParentChannelName.Location = New System.Drawing.Point(442, 76)
        Me.TXT_ParentChannelName.Name = "TXT_ParentChannelName"
        Me.TXT_ParentChannelName.Size = New System.Drawing.Size(141, 20)
        Me.TXT_ParentChannelName.TabIndex = 107
        Me.TXT_ParentChannelName.Text = "Inst Name"
        Me.TXT_ParentChannelName.Visible = False
        '
        'CHK_HasParent
        '
        Me.CHK_HasParent.AutoSize = True
        Me.CHK_HasParent.Location = New System.Drawing.Point(312, 79)
        Me.CHK_HasParent.Name = "CHK_HasParent"
        Me.CHK_HasParent.Size = New System.Drawing.Size(119, 17)
        Me.CHK_HasParent.TabIndex = 106
        Me.CHK_HasParent.Text = "Has parent channel"
        Me.CHK_HasParent.UseVisualStyleBackColor = True
        '
        'CHK_CHANNEL_IsActive
        '
        Me.CHK_CHANNEL_IsActive.AutoSize = True
        Me.CHK_CHANNEL_IsActive.Location = New System.Drawing.Point(11, 24)
        Me.CHK_CHANNEL_IsActive.Name = "CHK_CHANNEL_IsActive"
        Me.CHK_CHANNEL_IsActive.Size = New System.Drawing.Size(67, 17)
        Me.CHK_CHANNEL_IsActive.TabIndex = 94
        Me.CHK_CHANNEL_IsActive.Text = "Is Active"
        Me.CHK_CHANNEL_IsActive.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(307, 51)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(131, 17)
        Me.Label12.TabIndex = 92
        Me.Label12.Text = "Units processed results"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Units
        '
        Me.TXT_Units.BackColor = System.Drawing.Color.White
        Me.TXT_Units.Location = New System.Drawing.Point(442, 50)
        Me.TXT_Units.Name = "TXT_Units"
        Me.TXT_Units.Size = New System.Drawing.Size(141, 20)
        Me.TXT_Units.TabIndex = 93
        Me.TXT_Units.Text = "Inst Name"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(334, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(104, 17)
        Me.Label11.TabIndex = 90
        Me.Label11.Text = "Units for raw data"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_UnitsRaw
        '
        Me.TXT_UnitsRaw.BackColor = System.Drawing.Color.White
        Me.TXT_UnitsRaw.Location = New System.Drawing.Point(442, 24)
        Me.TXT_UnitsRaw.Name = "TXT_UnitsRaw"
        Me.TXT_UnitsRaw.Size = New System.Drawing.Size(141, 20)
        Me.TXT_UnitsRaw.TabIndex = 91
        Me.TXT_UnitsRaw.Text = "Inst Name"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 19)
        Me.Label7.TabIndex = 81
        Me.Label7.Text = "Type"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CHANNEL_TYPE
        '
        Me.CBX_CHANNEL_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CHANNEL_TYPE.FormattingEnabled = True
        Me.CBX_CHANNEL_TYPE.Items.AddRange(New Object() {"Not defined", "Temperature", "Tiltmeter A-axis", "Tiltmeter B-axis", "Load cell (force)", "Atmospheric pressure", "Crackmeter DX", "Thermistor temperature (resistance)", "Pressure cell", "Extensometer", "sigma_1", "sigma_2", "sigma_3", "Strain", "Water level", "Displacement", "Strain-Force (raw displacement on gauge)", "Rotation about vertical axis (tilt z)", "Tilt mode (BluVibe YieldPoint)", "Raw Frequency (Hz)", "Tilt Nz (BluVibe YieldPoint)", "On-Off (1-0)"})
        Me.CBX_CHANNEL_TYPE.Location = New System.Drawing.Point(91, 77)
        Me.CBX_CHANNEL_TYPE.Name = "CBX_CHANNEL_TYPE"
        Me.CBX_CHANNEL_TYPE.Size = New System.Drawing.Size(189, 21)
        Me.CBX_CHANNEL_TYPE.TabIndex = 82
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(18, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(122, 17)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Channel number"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ChannelNumber
        '
        Me.TXT_ChannelNumber.BackColor = System.Drawing.Color.White
        Me.TXT_ChannelNumber.Location = New System.Drawing.Point(142, 49)
        Me.TXT_ChannelNumber.Name = "TXT_ChannelNumber"
        Me.TXT_ChannelNumber.Size = New System.Drawing.Size(138, 20)
        Me.TXT_ChannelNumber.TabIndex = 45
        Me.TXT_ChannelNumber.Text = "Inst Name"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(61, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(79, 17)
        Me.Label5.TabIndex = 42
        Me.Label5.Text = "Name"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CHANNEL_NAME
        '
        Me.TXT_CHANNEL_NAME.BackColor = System.Drawing.Color.White
        Me.TXT_CHANNEL_NAME.Location = New System.Drawing.Point(142, 23)
        Me.TXT_CHANNEL_NAME.Name = "TXT_CHANNEL_NAME"
        Me.TXT_CHANNEL_NAME.Size = New System.Drawing.Size(138, 20)
        Me.TXT_CHANNEL_NAME.TabIndex = 43
        Me.TXT_CHANNEL_NAME.Text = "Inst Name"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.BTN_ADD)
        Me.GroupBox3.Controls.Add(Me.BTN_DUPLICATE)
        Me.GroupBox3.Controls.Add(Me.LST_SENSORS)
        Me.GroupBox3.Controls.Add(Me.BTN_DELETE_CHANNEL)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(187, 517)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Sensors"
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD.Id = "f10f5ef8-f8f0-4d27-9c88-d43d3e6da7c8"
        Me.BTN_ADD.Location = New System.Drawing.Point(3, 415)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(181, 33)
        Me.BTN_ADD.TabIndex = 1
        Me.BTN_ADD.Text = "Add channel"
        '
        'BTN_DUPLICATE
        '
        Me.BTN_DUPLICATE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DUPLICATE.Id = "5d3cfb6f-bce7-478e-9ce1-75a69be65afe"
        Me.BTN_DUPLICATE.Location = New System.Drawing.Point(3, 448)
        Me.BTN_DUPLICATE.Name = "BTN_DUPLICATE"
        Me.BTN_DUPLICATE.Size = New System.Drawing.Size(181, 33)
        Me.BTN_DUPLICATE.TabIndex = 3
        Me.BTN_DUPLICATE.Text = "Duplicate Channel"
        '
        'LST_SENSORS
        '
        Me.LST_SENSORS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_SENSORS.FormattingEnabled = True
        Me.LST_SENSORS.Location = New System.Drawing.Point(3, 16)
        Me.LST_SENSORS.Name = "LST_SENSORS"
        Me.LST_SENSORS.Size = New System.Drawing.Size(181, 465)
        Me.LST_SENSORS.TabIndex = 0
        '
        'BTN_DELETE_CHANNEL
        '
        Me.BTN_DELETE_CHANNEL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DELETE_CHANNEL.Id = "e2b89ff3-cc83-4b2c-9174-088c9f4f4817"
        Me.BTN_DELETE_CHANNEL.Location = New System.Drawing.Point(3, 481)
        Me.BTN_DELETE_CHANNEL.Name = "BTN_DELETE_CHANNEL"
        Me.BTN_DELETE_CHANNEL.Size = New System.Drawing.Size(181, 33)
        Me.BTN_DELETE_CHANNEL.TabIndex = 2
        Me.BTN_DELETE_CHANNEL.Text = "Delete channel"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_SensorCollection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1074, 677)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SensorCollection"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Sensor Settings"
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.DGV_ALERTS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_YIELDPOINT_TYP.ResumeLayout(False)
        Me.PAN_NODEID.ResumeLayout(False)
        Me.PAN_NODEID.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.PAN_ACCESS_PASS.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.PAN_AUTHENTICATE.ResumeLayout(False)
        Me.PAN_AUTHENTICATE.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.PAN_FILE_CONNECT.ResumeLayout(False)
        Me.PAN_FILE_CONNECT.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GRB_CHANNELS.ResumeLayout(False)
        Me.GRB_CHANNELS.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TAB_SENSOR.ResumeLayout(False)
        Me.TAB_SENSOR.PerformLayout()
        Me.PAN_CONV.ResumeLayout(False)
        Me.PAN_C1.ResumeLayout(False)
        Me.PAN_C1.PerformLayout()
        Me.PAN_B1.ResumeLayout(False)
        Me.PAN_B1.PerformLayout()
        Me.PAN_a1.ResumeLayout(False)
        Me.PAN_a1.PerformLayout()
        Me.PAN_OFFSET.ResumeLayout(False)
        Me.PAN_OFFSET.PerformLayout()
        Me.PAN_K.ResumeLayout(False)
        Me.PAN_K.PerformLayout()
        Me.PAN_CONV_FACTOR.ResumeLayout(False)
        Me.PAN_CONV_FACTOR.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.GRB_SENS_COORD.ResumeLayout(False)
        Me.GRB_SENS_COORD.PerformLayout()
        Me.PAN_DIRECTION.ResumeLayout(False)
        Me.PAN_DIRECTION.PerformLayout()
        Me.PAN_DEPTH.ResumeLayout(False)
        Me.PAN_DEPTH.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.GRB_SENSOR_STYLE.ResumeLayout(False)
        Me.GRB_SENSOR_STYLE.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TabPage8.PerformLayout()
        Me.GRB_INIT_VAL.ResumeLayout(False)
        Me.GRB_INIT_VAL.PerformLayout()
        Me.TabPage9.ResumeLayout(False)
        Me.PAN_CHAN_ALER_OPT.ResumeLayout(False)
        CType(Me.DGV_Channel_Alerts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
