Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_RailwaySpeedProfile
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
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LAB_J1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_JerkBasic = New System.Windows.Forms.TextBox()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_Acceleration = New System.Windows.Forms.TextBox()
        Me.LAB_S3 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_SPeedEntranceStation = New System.Windows.Forms.TextBox()
        Me.LAB_S2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_SpeedManoeuvresAtStations = New System.Windows.Forms.TextBox()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_SpeedOperationalInterstation = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_LayoverTime = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_DwellMajorStations = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_DwellTime = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LAB_S4 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_MinSpeedCurves = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_MinRadius = New System.Windows.Forms.TextBox()
        Me.LAB_J2 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_JerkLimit = New System.Windows.Forms.TextBox()
        Me.LAB_A2 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_atcnInitial = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_Radius = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Cant = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 443)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(875, 29)
        Me.Panel1.TabIndex = 62
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "6f8308dd-a8f2-4bba-8ba3-e8eeee8a4e4b"
        Me.BTNOk.Location = New System.Drawing.Point(699, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(774, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "f46289c5-a3de-4821-a2bd-4e3fce680ea2"
        Me.BTNCancel.Location = New System.Drawing.Point(800, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.TXT_Name)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(875, 37)
        Me.Panel3.TabIndex = 75
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 72
        Me.Label8.Text = "Profile Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(92, 7)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(210, 20)
        Me.TXT_Name.TabIndex = 71
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LAB_J1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TXT_JerkBasic)
        Me.GroupBox1.Controls.Add(Me.LAB_A1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TXT_Acceleration)
        Me.GroupBox1.Controls.Add(Me.LAB_S3)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.TXT_SPeedEntranceStation)
        Me.GroupBox1.Controls.Add(Me.LAB_S2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TXT_SpeedManoeuvresAtStations)
        Me.GroupBox1.Controls.Add(Me.LAB_S1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TXT_SpeedOperationalInterstation)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 37)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(875, 101)
        Me.GroupBox1.TabIndex = 76
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. General Speeds and Accelerations"
        '
        'LAB_J1
        '
        Me.LAB_J1.AutoSize = True
        Me.LAB_J1.Location = New System.Drawing.Point(814, 44)
        Me.LAB_J1.Name = "LAB_J1"
        Me.LAB_J1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_J1.TabIndex = 87
        Me.LAB_J1.Text = "Label2"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(464, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(246, 16)
        Me.Label6.TabIndex = 86
        Me.Label6.Text = "Basic jerk for linear acceleration"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_JerkBasic
        '
        Me.TXT_JerkBasic.Location = New System.Drawing.Point(716, 41)
        Me.TXT_JerkBasic.Name = "TXT_JerkBasic"
        Me.TXT_JerkBasic.Size = New System.Drawing.Size(93, 20)
        Me.TXT_JerkBasic.TabIndex = 85
        '
        'LAB_A1
        '
        Me.LAB_A1.AutoSize = True
        Me.LAB_A1.Location = New System.Drawing.Point(814, 18)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(46, 13)
        Me.LAB_A1.TabIndex = 84
        Me.LAB_A1.Text = "LAB_A1"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(464, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(246, 16)
        Me.Label5.TabIndex = 83
        Me.Label5.Text = "Maximum acceleration"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Acceleration
        '
        Me.TXT_Acceleration.Location = New System.Drawing.Point(716, 15)
        Me.TXT_Acceleration.Name = "TXT_Acceleration"
        Me.TXT_Acceleration.Size = New System.Drawing.Size(93, 20)
        Me.TXT_Acceleration.TabIndex = 82
        '
        'LAB_S3
        '
        Me.LAB_S3.AutoSize = True
        Me.LAB_S3.Location = New System.Drawing.Point(360, 75)
        Me.LAB_S3.Name = "LAB_S3"
        Me.LAB_S3.Size = New System.Drawing.Size(46, 13)
        Me.LAB_S3.TabIndex = 81
        Me.LAB_S3.Text = "LAB_S1"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(11, 72)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(246, 16)
        Me.Label3.TabIndex = 80
        Me.Label3.Text = "Entrance Speed at Stations"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SPeedEntranceStation
        '
        Me.TXT_SPeedEntranceStation.Location = New System.Drawing.Point(261, 71)
        Me.TXT_SPeedEntranceStation.Name = "TXT_SPeedEntranceStation"
        Me.TXT_SPeedEntranceStation.Size = New System.Drawing.Size(93, 20)
        Me.TXT_SPeedEntranceStation.TabIndex = 79
        '
        'LAB_S2
        '
        Me.LAB_S2.AutoSize = True
        Me.LAB_S2.Location = New System.Drawing.Point(360, 49)
        Me.LAB_S2.Name = "LAB_S2"
        Me.LAB_S2.Size = New System.Drawing.Size(46, 13)
        Me.LAB_S2.TabIndex = 78
        Me.LAB_S2.Text = "LAB_S1"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(11, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(246, 16)
        Me.Label4.TabIndex = 77
        Me.Label4.Text = "Speed Manoeuvreus at Stations"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SpeedManoeuvresAtStations
        '
        Me.TXT_SpeedManoeuvresAtStations.Location = New System.Drawing.Point(261, 45)
        Me.TXT_SpeedManoeuvresAtStations.Name = "TXT_SpeedManoeuvresAtStations"
        Me.TXT_SpeedManoeuvresAtStations.Size = New System.Drawing.Size(93, 20)
        Me.TXT_SpeedManoeuvresAtStations.TabIndex = 76
        '
        'LAB_S1
        '
        Me.LAB_S1.AutoSize = True
        Me.LAB_S1.Location = New System.Drawing.Point(360, 23)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(46, 13)
        Me.LAB_S1.TabIndex = 75
        Me.LAB_S1.Text = "LAB_S1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(246, 16)
        Me.Label1.TabIndex = 74
        Me.Label1.Text = "Max. Operational Speed between stations"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SpeedOperationalInterstation
        '
        Me.TXT_SpeedOperationalInterstation.Location = New System.Drawing.Point(261, 19)
        Me.TXT_SpeedOperationalInterstation.Name = "TXT_SpeedOperationalInterstation"
        Me.TXT_SpeedOperationalInterstation.Size = New System.Drawing.Size(93, 20)
        Me.TXT_SpeedOperationalInterstation.TabIndex = 73
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label11)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.TXT_LayoverTime)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.TXT_DwellMajorStations)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.TXT_DwellTime)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 138)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(875, 72)
        Me.GroupBox2.TabIndex = 77
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Dwell and other time intervals"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(815, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 13)
        Me.Label11.TabIndex = 84
        Me.Label11.Text = "sec"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(466, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(246, 16)
        Me.Label12.TabIndex = 83
        Me.Label12.Text = "Layover time at end station"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_LayoverTime
        '
        Me.TXT_LayoverTime.Location = New System.Drawing.Point(716, 19)
        Me.TXT_LayoverTime.Name = "TXT_LayoverTime"
        Me.TXT_LayoverTime.Size = New System.Drawing.Size(93, 20)
        Me.TXT_LayoverTime.TabIndex = 82
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(360, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(24, 13)
        Me.Label9.TabIndex = 81
        Me.Label9.Text = "sec"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(11, 46)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(246, 16)
        Me.Label10.TabIndex = 80
        Me.Label10.Text = "Dwell times at major stations"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DwellMajorStations
        '
        Me.TXT_DwellMajorStations.Location = New System.Drawing.Point(261, 45)
        Me.TXT_DwellMajorStations.Name = "TXT_DwellMajorStations"
        Me.TXT_DwellMajorStations.Size = New System.Drawing.Size(93, 20)
        Me.TXT_DwellMajorStations.TabIndex = 79
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(360, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 13)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "sec"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(11, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(246, 16)
        Me.Label7.TabIndex = 77
        Me.Label7.Text = "Dwell times at stations"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DwellTime
        '
        Me.TXT_DwellTime.Location = New System.Drawing.Point(261, 19)
        Me.TXT_DwellTime.Name = "TXT_DwellTime"
        Me.TXT_DwellTime.Size = New System.Drawing.Size(93, 20)
        Me.TXT_DwellTime.TabIndex = 76
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LAB_S4)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.TXT_MinSpeedCurves)
        Me.GroupBox3.Controls.Add(Me.LAB_L1)
        Me.GroupBox3.Controls.Add(Me.Label17)
        Me.GroupBox3.Controls.Add(Me.TXT_MinRadius)
        Me.GroupBox3.Controls.Add(Me.LAB_J2)
        Me.GroupBox3.Controls.Add(Me.Label16)
        Me.GroupBox3.Controls.Add(Me.TXT_JerkLimit)
        Me.GroupBox3.Controls.Add(Me.LAB_A2)
        Me.GroupBox3.Controls.Add(Me.Label14)
        Me.GroupBox3.Controls.Add(Me.TXT_atcnInitial)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Location = New System.Drawing.Point(0, 210)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(470, 233)
        Me.GroupBox3.TabIndex = 78
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "3. Curves"
        '
        'LAB_S4
        '
        Me.LAB_S4.AutoSize = True
        Me.LAB_S4.Location = New System.Drawing.Point(360, 105)
        Me.LAB_S4.Name = "LAB_S4"
        Me.LAB_S4.Size = New System.Drawing.Size(46, 13)
        Me.LAB_S4.TabIndex = 96
        Me.LAB_S4.Text = "LAB_S1"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(11, 102)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(246, 16)
        Me.Label19.TabIndex = 95
        Me.Label19.Text = "Max Speed at Curves"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MinSpeedCurves
        '
        Me.TXT_MinSpeedCurves.Location = New System.Drawing.Point(261, 101)
        Me.TXT_MinSpeedCurves.Name = "TXT_MinSpeedCurves"
        Me.TXT_MinSpeedCurves.Size = New System.Drawing.Size(93, 20)
        Me.TXT_MinSpeedCurves.TabIndex = 94
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(359, 78)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(45, 13)
        Me.LAB_L1.TabIndex = 93
        Me.LAB_L1.Text = "LAB_L1"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(14, 76)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(241, 17)
        Me.Label17.TabIndex = 92
        Me.Label17.Text = "Min. turn radius"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MinRadius
        '
        Me.TXT_MinRadius.Location = New System.Drawing.Point(261, 75)
        Me.TXT_MinRadius.Name = "TXT_MinRadius"
        Me.TXT_MinRadius.Size = New System.Drawing.Size(93, 20)
        Me.TXT_MinRadius.TabIndex = 91
        '
        'LAB_J2
        '
        Me.LAB_J2.AutoSize = True
        Me.LAB_J2.Location = New System.Drawing.Point(359, 52)
        Me.LAB_J2.Name = "LAB_J2"
        Me.LAB_J2.Size = New System.Drawing.Size(46, 13)
        Me.LAB_J2.TabIndex = 90
        Me.LAB_J2.Text = "LAB_A2"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(14, 50)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(241, 17)
        Me.Label16.TabIndex = 89
        Me.Label16.Text = "Jerk limit"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_JerkLimit
        '
        Me.TXT_JerkLimit.Location = New System.Drawing.Point(261, 49)
        Me.TXT_JerkLimit.Name = "TXT_JerkLimit"
        Me.TXT_JerkLimit.Size = New System.Drawing.Size(93, 20)
        Me.TXT_JerkLimit.TabIndex = 88
        '
        'LAB_A2
        '
        Me.LAB_A2.AutoSize = True
        Me.LAB_A2.Location = New System.Drawing.Point(359, 22)
        Me.LAB_A2.Name = "LAB_A2"
        Me.LAB_A2.Size = New System.Drawing.Size(46, 13)
        Me.LAB_A2.TabIndex = 87
        Me.LAB_A2.Text = "LAB_A2"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(14, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(241, 30)
        Me.Label14.TabIndex = 86
        Me.Label14.Text = "Max. tangential non compensated acceleration atcn"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_atcnInitial
        '
        Me.TXT_atcnInitial.Location = New System.Drawing.Point(261, 19)
        Me.TXT_atcnInitial.Name = "TXT_atcnInitial"
        Me.TXT_atcnInitial.Size = New System.Drawing.Size(93, 20)
        Me.TXT_atcnInitial.TabIndex = 85
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.DGV)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(470, 210)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(405, 233)
        Me.GroupBox4.TabIndex = 79
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "3. Cant settings for curves (superelevation of one rail vs. lower)"
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Radius, Me.COL_Cant})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(399, 214)
        Me.DGV.TabIndex = 0
        '
        'COL_Radius
        '
        Me.COL_Radius.HeaderText = "Radius"
        Me.COL_Radius.Name = "COL_Radius"
        Me.COL_Radius.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Cant
        '
        Me.COL_Cant.HeaderText = "Cant"
        Me.COL_Cant.Name = "COL_Cant"
        Me.COL_Cant.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'FRM_RailwaySpeedProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(875, 472)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_RailwaySpeedProfile"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Railway Speed and Turning Radius Profiles"
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_SpeedOperationalInterstation As System.Windows.Forms.TextBox
    Friend WithEvents LAB_S2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_SpeedManoeuvresAtStations As System.Windows.Forms.TextBox
    Friend WithEvents LAB_S3 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_SPeedEntranceStation As System.Windows.Forms.TextBox
    Friend WithEvents LAB_J1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_JerkBasic As System.Windows.Forms.TextBox
    Friend WithEvents LAB_A1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_Acceleration As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_DwellMajorStations As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_DwellTime As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_LayoverTime As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_A2 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_atcnInitial As System.Windows.Forms.TextBox
    Friend WithEvents LAB_J2 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_JerkLimit As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TXT_MinRadius As System.Windows.Forms.TextBox
    Friend WithEvents LAB_S4 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TXT_MinSpeedCurves As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_Radius As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Cant As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
