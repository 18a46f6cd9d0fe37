Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_GraphContainer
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.CBX_Position = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_x = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_y = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_SizeType = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PAN_SIZE_XY = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_WidthL = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_HeightL = New System.Windows.Forms.TextBox()
        Me.PAN_Size_Pixels = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_HeightPX = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_WidthPX = New System.Windows.Forms.TextBox()
        Me.PAN_Size_Percent = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_HeightPER = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_Width_PER = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LAB_DIM2 = New System.Windows.Forms.Label()
        Me.LAB_DIM1 = New System.Windows.Forms.Label()
        Me.CHK_XaxisIsDate = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GRB_TIME_2 = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CBX_TimeType = New System.Windows.Forms.ComboBox()
        Me.PAN_USER_DATE = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_Date2 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_Date1 = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CBX_YaxisLimits = New System.Windows.Forms.ComboBox()
        Me.PAN_YLIMITS = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_Ymin = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_Ymax = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_SIZE_XY.SuspendLayout()
        Me.PAN_Size_Pixels.SuspendLayout()
        Me.PAN_Size_Percent.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GRB_TIME_2.SuspendLayout()
        Me.PAN_USER_DATE.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.PAN_YLIMITS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 302)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(657, 31)
        Me.Panel1.TabIndex = 11
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "8ff8d2fc-c883-4ae5-a00e-0797925ea402"
        Me.BTN_Ok.Location = New System.Drawing.Point(500, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(560, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "e46c438c-f9e4-4aa1-8313-c9fa1934df2c"
        Me.BTN_Cancel.Location = New System.Drawing.Point(597, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'CBX_Position
        '
        Me.CBX_Position.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Position.FormattingEnabled = True
        Me.CBX_Position.Items.AddRange(New Object() {"Model X-Y coordinates", "Pixel", "Relative to screen model"})
        Me.CBX_Position.Location = New System.Drawing.Point(117, 19)
        Me.CBX_Position.Name = "CBX_Position"
        Me.CBX_Position.Size = New System.Drawing.Size(206, 21)
        Me.CBX_Position.TabIndex = 12
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(13, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 18)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Position type"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_x
        '
        Me.TXT_x.Location = New System.Drawing.Point(383, 19)
        Me.TXT_x.Name = "TXT_x"
        Me.TXT_x.Size = New System.Drawing.Size(73, 20)
        Me.TXT_x.TabIndex = 15
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(342, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 18)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "x"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(500, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 18)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "y"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_y
        '
        Me.TXT_y.Location = New System.Drawing.Point(541, 20)
        Me.TXT_y.Name = "TXT_y"
        Me.TXT_y.Size = New System.Drawing.Size(73, 20)
        Me.TXT_y.TabIndex = 17
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(13, 76)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 18)
        Me.Label4.TabIndex = 20
        Me.Label4.Text = "Size type"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SizeType
        '
        Me.CBX_SizeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SizeType.FormattingEnabled = True
        Me.CBX_SizeType.Items.AddRange(New Object() {"Model X-Y coordinates", "Pixel", "Relative to screen model"})
        Me.CBX_SizeType.Location = New System.Drawing.Point(117, 75)
        Me.CBX_SizeType.Name = "CBX_SizeType"
        Me.CBX_SizeType.Size = New System.Drawing.Size(206, 21)
        Me.CBX_SizeType.TabIndex = 19
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PAN_Size_Percent)
        Me.GroupBox1.Controls.Add(Me.PAN_Size_Pixels)
        Me.GroupBox1.Controls.Add(Me.PAN_SIZE_XY)
        Me.GroupBox1.Location = New System.Drawing.Point(329, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(327, 47)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Specify size dimensions"
        '
        'PAN_SIZE_XY
        '
        Me.PAN_SIZE_XY.Controls.Add(Me.LAB_L2)
        Me.PAN_SIZE_XY.Controls.Add(Me.LAB_L1)
        Me.PAN_SIZE_XY.Controls.Add(Me.Label6)
        Me.PAN_SIZE_XY.Controls.Add(Me.TXT_HeightL)
        Me.PAN_SIZE_XY.Controls.Add(Me.Label5)
        Me.PAN_SIZE_XY.Controls.Add(Me.TXT_WidthL)
        Me.PAN_SIZE_XY.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SIZE_XY.Location = New System.Drawing.Point(3, 16)
        Me.PAN_SIZE_XY.Name = "PAN_SIZE_XY"
        Me.PAN_SIZE_XY.Size = New System.Drawing.Size(321, 28)
        Me.PAN_SIZE_XY.TabIndex = 0
        Me.PAN_SIZE_XY.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(10, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(35, 18)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "Width"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WidthL
        '
        Me.TXT_WidthL.Location = New System.Drawing.Point(51, 3)
        Me.TXT_WidthL.Name = "TXT_WidthL"
        Me.TXT_WidthL.Size = New System.Drawing.Size(73, 20)
        Me.TXT_WidthL.TabIndex = 17
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(152, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(53, 18)
        Me.Label6.TabIndex = 20
        Me.Label6.Text = "Height"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HeightL
        '
        Me.TXT_HeightL.Location = New System.Drawing.Point(209, 3)
        Me.TXT_HeightL.Name = "TXT_HeightL"
        Me.TXT_HeightL.Size = New System.Drawing.Size(73, 20)
        Me.TXT_HeightL.TabIndex = 19
        '
        'PAN_Size_Pixels
        '
        Me.PAN_Size_Pixels.Controls.Add(Me.Label11)
        Me.PAN_Size_Pixels.Controls.Add(Me.Label12)
        Me.PAN_Size_Pixels.Controls.Add(Me.Label7)
        Me.PAN_Size_Pixels.Controls.Add(Me.TXT_HeightPX)
        Me.PAN_Size_Pixels.Controls.Add(Me.Label8)
        Me.PAN_Size_Pixels.Controls.Add(Me.TXT_WidthPX)
        Me.PAN_Size_Pixels.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Size_Pixels.Location = New System.Drawing.Point(3, 44)
        Me.PAN_Size_Pixels.Name = "PAN_Size_Pixels"
        Me.PAN_Size_Pixels.Size = New System.Drawing.Size(321, 28)
        Me.PAN_Size_Pixels.TabIndex = 1
        Me.PAN_Size_Pixels.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(152, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 18)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "Height"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HeightPX
        '
        Me.TXT_HeightPX.Location = New System.Drawing.Point(209, 3)
        Me.TXT_HeightPX.Name = "TXT_HeightPX"
        Me.TXT_HeightPX.Size = New System.Drawing.Size(73, 20)
        Me.TXT_HeightPX.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 3)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 18)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Width"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WidthPX
        '
        Me.TXT_WidthPX.Location = New System.Drawing.Point(51, 3)
        Me.TXT_WidthPX.Name = "TXT_WidthPX"
        Me.TXT_WidthPX.Size = New System.Drawing.Size(73, 20)
        Me.TXT_WidthPX.TabIndex = 17
        '
        'PAN_Size_Percent
        '
        Me.PAN_Size_Percent.Controls.Add(Me.Label13)
        Me.PAN_Size_Percent.Controls.Add(Me.Label14)
        Me.PAN_Size_Percent.Controls.Add(Me.Label9)
        Me.PAN_Size_Percent.Controls.Add(Me.TXT_HeightPER)
        Me.PAN_Size_Percent.Controls.Add(Me.Label10)
        Me.PAN_Size_Percent.Controls.Add(Me.TXT_Width_PER)
        Me.PAN_Size_Percent.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Size_Percent.Location = New System.Drawing.Point(3, 72)
        Me.PAN_Size_Percent.Name = "PAN_Size_Percent"
        Me.PAN_Size_Percent.Size = New System.Drawing.Size(321, 28)
        Me.PAN_Size_Percent.TabIndex = 2
        Me.PAN_Size_Percent.Visible = False
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(152, 3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 18)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Height"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HeightPER
        '
        Me.TXT_HeightPER.Location = New System.Drawing.Point(209, 3)
        Me.TXT_HeightPER.Name = "TXT_HeightPER"
        Me.TXT_HeightPER.Size = New System.Drawing.Size(73, 20)
        Me.TXT_HeightPER.TabIndex = 19
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(10, 3)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 18)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Width"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Width_PER
        '
        Me.TXT_Width_PER.Location = New System.Drawing.Point(51, 3)
        Me.TXT_Width_PER.Name = "TXT_Width_PER"
        Me.TXT_Width_PER.Size = New System.Drawing.Size(73, 20)
        Me.TXT_Width_PER.TabIndex = 17
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(128, 5)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(27, 16)
        Me.LAB_L1.TabIndex = 21
        Me.LAB_L1.Text = "ft"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(286, 5)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(27, 18)
        Me.LAB_L2.TabIndex = 22
        Me.LAB_L2.Text = "ft"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(286, 5)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(27, 18)
        Me.Label11.TabIndex = 24
        Me.Label11.Text = "px"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(128, 5)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(27, 16)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "px"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(286, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(27, 18)
        Me.Label13.TabIndex = 24
        Me.Label13.Text = "%"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(128, 3)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(27, 16)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "%"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_DIM2
        '
        Me.LAB_DIM2.Location = New System.Drawing.Point(616, 20)
        Me.LAB_DIM2.Name = "LAB_DIM2"
        Me.LAB_DIM2.Size = New System.Drawing.Size(27, 18)
        Me.LAB_DIM2.TabIndex = 26
        Me.LAB_DIM2.Text = "px"
        Me.LAB_DIM2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_DIM1
        '
        Me.LAB_DIM1.Location = New System.Drawing.Point(458, 20)
        Me.LAB_DIM1.Name = "LAB_DIM1"
        Me.LAB_DIM1.Size = New System.Drawing.Size(27, 16)
        Me.LAB_DIM1.TabIndex = 25
        Me.LAB_DIM1.Text = "px"
        Me.LAB_DIM1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_XaxisIsDate
        '
        Me.CHK_XaxisIsDate.AutoSize = True
        Me.CHK_XaxisIsDate.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_XaxisIsDate.Location = New System.Drawing.Point(3, 16)
        Me.CHK_XaxisIsDate.Name = "CHK_XaxisIsDate"
        Me.CHK_XaxisIsDate.Size = New System.Drawing.Size(651, 17)
        Me.CHK_XaxisIsDate.TabIndex = 27
        Me.CHK_XaxisIsDate.Text = "X axis is date-time axis"
        Me.CHK_XaxisIsDate.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CBX_Position)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.LAB_DIM2)
        Me.GroupBox2.Controls.Add(Me.TXT_x)
        Me.GroupBox2.Controls.Add(Me.LAB_DIM1)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.GroupBox1)
        Me.GroupBox2.Controls.Add(Me.TXT_y)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.CBX_SizeType)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(657, 114)
        Me.GroupBox2.TabIndex = 28
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Graph Position and Dimensions"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GRB_TIME_2)
        Me.GroupBox3.Controls.Add(Me.CHK_XaxisIsDate)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 114)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(657, 106)
        Me.GroupBox3.TabIndex = 29
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "2. X Axis Options"
        '
        'GRB_TIME_2
        '
        Me.GRB_TIME_2.Controls.Add(Me.PAN_USER_DATE)
        Me.GRB_TIME_2.Controls.Add(Me.Label15)
        Me.GRB_TIME_2.Controls.Add(Me.CBX_TimeType)
        Me.GRB_TIME_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_TIME_2.Location = New System.Drawing.Point(3, 33)
        Me.GRB_TIME_2.Name = "GRB_TIME_2"
        Me.GRB_TIME_2.Size = New System.Drawing.Size(651, 61)
        Me.GRB_TIME_2.TabIndex = 28
        Me.GRB_TIME_2.TabStop = False
        Me.GRB_TIME_2.Text = "Date-Time Options"
        Me.GRB_TIME_2.Visible = False
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(10, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(100, 18)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "Size type"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TimeType
        '
        Me.CBX_TimeType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TimeType.FormattingEnabled = True
        Me.CBX_TimeType.Items.AddRange(New Object() {"All time ranage", "User specified", "Last 30 days", "Last 60 days", "Last 90 days", "Last 180 days", "Last 365 days"})
        Me.CBX_TimeType.Location = New System.Drawing.Point(114, 19)
        Me.CBX_TimeType.Name = "CBX_TimeType"
        Me.CBX_TimeType.Size = New System.Drawing.Size(206, 21)
        Me.CBX_TimeType.TabIndex = 21
        '
        'PAN_USER_DATE
        '
        Me.PAN_USER_DATE.Controls.Add(Me.Label18)
        Me.PAN_USER_DATE.Controls.Add(Me.TXT_Date2)
        Me.PAN_USER_DATE.Controls.Add(Me.Label19)
        Me.PAN_USER_DATE.Controls.Add(Me.TXT_Date1)
        Me.PAN_USER_DATE.Location = New System.Drawing.Point(333, 15)
        Me.PAN_USER_DATE.Name = "PAN_USER_DATE"
        Me.PAN_USER_DATE.Size = New System.Drawing.Size(315, 28)
        Me.PAN_USER_DATE.TabIndex = 23
        Me.PAN_USER_DATE.Visible = False
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(152, 3)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(53, 18)
        Me.Label18.TabIndex = 20
        Me.Label18.Text = "End"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Date2
        '
        Me.TXT_Date2.Location = New System.Drawing.Point(209, 3)
        Me.TXT_Date2.Name = "TXT_Date2"
        Me.TXT_Date2.Size = New System.Drawing.Size(100, 20)
        Me.TXT_Date2.TabIndex = 19
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(10, 3)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(35, 18)
        Me.Label19.TabIndex = 18
        Me.Label19.Text = "Start"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Date1
        '
        Me.TXT_Date1.Location = New System.Drawing.Point(51, 3)
        Me.TXT_Date1.Name = "TXT_Date1"
        Me.TXT_Date1.Size = New System.Drawing.Size(100, 20)
        Me.TXT_Date1.TabIndex = 17
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.PAN_YLIMITS)
        Me.GroupBox5.Controls.Add(Me.Label16)
        Me.GroupBox5.Controls.Add(Me.CBX_YaxisLimits)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(0, 220)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(657, 82)
        Me.GroupBox5.TabIndex = 30
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "3. Vertical Axis Options"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(13, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 18)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Limits"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_YaxisLimits
        '
        Me.CBX_YaxisLimits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_YaxisLimits.FormattingEnabled = True
        Me.CBX_YaxisLimits.Items.AddRange(New Object() {"Automatic limits", "User specified"})
        Me.CBX_YaxisLimits.Location = New System.Drawing.Point(117, 19)
        Me.CBX_YaxisLimits.Name = "CBX_YaxisLimits"
        Me.CBX_YaxisLimits.Size = New System.Drawing.Size(206, 21)
        Me.CBX_YaxisLimits.TabIndex = 21
        '
        'PAN_YLIMITS
        '
        Me.PAN_YLIMITS.Controls.Add(Me.Label17)
        Me.PAN_YLIMITS.Controls.Add(Me.TXT_Ymin)
        Me.PAN_YLIMITS.Controls.Add(Me.Label20)
        Me.PAN_YLIMITS.Controls.Add(Me.TXT_Ymax)
        Me.PAN_YLIMITS.Location = New System.Drawing.Point(336, 16)
        Me.PAN_YLIMITS.Name = "PAN_YLIMITS"
        Me.PAN_YLIMITS.Size = New System.Drawing.Size(315, 56)
        Me.PAN_YLIMITS.TabIndex = 24
        Me.PAN_YLIMITS.Visible = False
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(9, 29)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(39, 18)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Ymin"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ymin
        '
        Me.TXT_Ymin.Location = New System.Drawing.Point(51, 29)
        Me.TXT_Ymin.Name = "TXT_Ymin"
        Me.TXT_Ymin.Size = New System.Drawing.Size(100, 20)
        Me.TXT_Ymin.TabIndex = 19
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(12, 3)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(35, 18)
        Me.Label20.TabIndex = 18
        Me.Label20.Text = "Ymax"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ymax
        '
        Me.TXT_Ymax.Location = New System.Drawing.Point(51, 3)
        Me.TXT_Ymax.Name = "TXT_Ymax"
        Me.TXT_Ymax.Size = New System.Drawing.Size(100, 20)
        Me.TXT_Ymax.TabIndex = 17
        '
        'FRM_GraphContainer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(657, 333)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_GraphContainer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Graph Container Options"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.PAN_SIZE_XY.ResumeLayout(False)
        Me.PAN_SIZE_XY.PerformLayout()
        Me.PAN_Size_Pixels.ResumeLayout(False)
        Me.PAN_Size_Pixels.PerformLayout()
        Me.PAN_Size_Percent.ResumeLayout(False)
        Me.PAN_Size_Percent.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GRB_TIME_2.ResumeLayout(False)
        Me.PAN_USER_DATE.ResumeLayout(False)
        Me.PAN_USER_DATE.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.PAN_YLIMITS.ResumeLayout(False)
        Me.PAN_YLIMITS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents CBX_Position As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_x As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_y As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_SizeType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_Size_Percent As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_HeightPER As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_Width_PER As System.Windows.Forms.TextBox
    Friend WithEvents PAN_Size_Pixels As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_HeightPX As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_WidthPX As System.Windows.Forms.TextBox
    Friend WithEvents PAN_SIZE_XY As System.Windows.Forms.Panel
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_HeightL As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_WidthL As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DIM2 As System.Windows.Forms.Label
    Friend WithEvents LAB_DIM1 As System.Windows.Forms.Label
    Friend WithEvents CHK_XaxisIsDate As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_TIME_2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CBX_TimeType As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_USER_DATE As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_Date2 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TXT_Date1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_YLIMITS As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ymin As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ymax As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CBX_YaxisLimits As System.Windows.Forms.ComboBox
End Class
End Namespace
