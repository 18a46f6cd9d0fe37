Namespace DEEPEX2014
Partial Class FRM_Footing_OLD
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                If NewFoot And Not GetVals Then
                    If nF1 = 0 Then
                        Project3D.Footings.Clear()
                    Else
                        Project3D.Footings.RemoveAt(nF1 - 1)
                    End If
                End If
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Footing))
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_P = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_L = New System.Windows.Forms.TextBox()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.CHK_Average_Load = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TXT_T = New System.Windows.Forms.TextBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_Bx = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Y = New System.Windows.Forms.TextBox()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_By = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CHK_Surface = New System.Windows.Forms.CheckBox()
        Me.LAB_L9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CHK_Treat_As_PointLoad = New System.Windows.Forms.CheckBox()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.TXT_Theta = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_Nmin = New System.Windows.Forms.TextBox()
        Me.TXT_DY = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_Dyw = New System.Windows.Forms.TextBox()
        Me.TXT_DX = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.CHK_Active = New System.Windows.Forms.CheckBox()
        Me.RB_PrestFromTo = New System.Windows.Forms.RadioButton()
        Me.TXT_Pr2 = New System.Windows.Forms.TextBox()
        Me.RB_PrestThisStage = New System.Windows.Forms.RadioButton()
        Me.TXT_Pr1 = New System.Windows.Forms.TextBox()
        Me.RB_PrestALL = New System.Windows.Forms.RadioButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.PAN_LAT_FORCE = New System.Windows.Forms.Panel()
        Me.LAB_PC1 = New System.Windows.Forms.Label()
        Me.TXT_PercentLatPileCap = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LAB_F3 = New System.Windows.Forms.Label()
        Me.TXT_Fy = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LAB_F2 = New System.Windows.Forms.Label()
        Me.TXT_Fx = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.GRB_ElasticityEq = New System.Windows.Forms.GroupBox()
        Me.CBX_ElasticityEQ = New System.Windows.Forms.ComboBox()
        Me.TAB_Piles = New System.Windows.Forms.TabPage()
        Me.DGV_PILES = New System.Windows.Forms.DataGridView()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_L = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ROT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.GRB_PILE_OPTS = New System.Windows.Forms.GroupBox()
        Me.CHK_PilesAreFixed = New System.Windows.Forms.CheckBox()
        Me.BTN_ADD_PILE = New Elegant.Ui.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.PAN_LAT_FORCE.SuspendLayout()
        Me.GRB_ElasticityEq.SuspendLayout()
        Me.TAB_Piles.SuspendLayout()
        CType(Me.DGV_PILES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_PILE_OPTS.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(167, 99)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(32, 24)
        Me.LAB_L5.TabIndex = 20
        Me.LAB_L5.Text = "ft"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_P
        '
        Me.TXT_P.Location = New System.Drawing.Point(117, 170)
        Me.TXT_P.Name = "TXT_P"
        Me.TXT_P.Size = New System.Drawing.Size(48, 20)
        Me.TXT_P.TabIndex = 8
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(103, 99)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(16, 16)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "L"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(101, 172)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(16, 16)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "P"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_L
        '
        Me.TXT_L.Location = New System.Drawing.Point(119, 99)
        Me.TXT_L.Name = "TXT_L"
        Me.TXT_L.Size = New System.Drawing.Size(48, 20)
        Me.TXT_L.TabIndex = 6
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(167, 27)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(24, 24)
        Me.LAB_L4.TabIndex = 17
        Me.LAB_L4.Text = "ft"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_Average_Load
        '
        Me.CHK_Average_Load.Location = New System.Drawing.Point(22, 311)
        Me.CHK_Average_Load.Name = "CHK_Average_Load"
        Me.CHK_Average_Load.Size = New System.Drawing.Size(304, 16)
        Me.CHK_Average_Load.TabIndex = 10
        Me.CHK_Average_Load.Text = "Average load over support spacing S (longer calc. time)"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(103, 27)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(16, 16)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "T"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(30, 3)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 16)
        Me.Label21.TabIndex = 26
        Me.Label21.Text = "Footing Name"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_T
        '
        Me.TXT_T.Location = New System.Drawing.Point(119, 27)
        Me.TXT_T.Name = "TXT_T"
        Me.TXT_T.Size = New System.Drawing.Size(48, 20)
        Me.TXT_T.TabIndex = 5
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(70, 75)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(18, 24)
        Me.LAB_L3.TabIndex = 14
        Me.LAB_L3.Text = "ft"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Bx
        '
        Me.TXT_Bx.Location = New System.Drawing.Point(119, 51)
        Me.TXT_Bx.Name = "TXT_Bx"
        Me.TXT_Bx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bx.TabIndex = 27
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(6, 75)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(16, 16)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Y"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(95, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 16)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Bx"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Y
        '
        Me.TXT_Y.Location = New System.Drawing.Point(22, 75)
        Me.TXT_Y.Name = "TXT_Y"
        Me.TXT_Y.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Y.TabIndex = 4
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(167, 51)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(24, 24)
        Me.LAB_L10.TabIndex = 29
        Me.LAB_L10.Text = "ft"
        Me.LAB_L10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(70, 51)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(32, 24)
        Me.LAB_L2.TabIndex = 11
        Me.LAB_L2.Text = "ft"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_By
        '
        Me.TXT_By.Location = New System.Drawing.Point(119, 75)
        Me.TXT_By.Name = "TXT_By"
        Me.TXT_By.Size = New System.Drawing.Size(48, 20)
        Me.TXT_By.TabIndex = 30
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(70, 27)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(32, 24)
        Me.LAB_L1.TabIndex = 10
        Me.LAB_L1.Text = "ft"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(95, 75)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 16)
        Me.Label7.TabIndex = 31
        Me.Label7.Text = "By"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Surface
        '
        Me.CHK_Surface.Location = New System.Drawing.Point(22, 123)
        Me.CHK_Surface.Name = "CHK_Surface"
        Me.CHK_Surface.Size = New System.Drawing.Size(168, 18)
        Me.CHK_Surface.TabIndex = 7
        Me.CHK_Surface.Text = "Place At Surface"
        '
        'LAB_L9
        '
        Me.LAB_L9.Location = New System.Drawing.Point(167, 75)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(24, 24)
        Me.LAB_L9.TabIndex = 32
        Me.LAB_L9.Text = "ft"
        Me.LAB_L9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Z"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_Treat_As_PointLoad
        '
        Me.CHK_Treat_As_PointLoad.Location = New System.Drawing.Point(22, 247)
        Me.CHK_Treat_As_PointLoad.Name = "CHK_Treat_As_PointLoad"
        Me.CHK_Treat_As_PointLoad.Size = New System.Drawing.Size(304, 16)
        Me.CHK_Treat_As_PointLoad.TabIndex = 9
        Me.CHK_Treat_As_PointLoad.Text = "Treat footing load as point load (faster calculation time)"
        '
        'TXT_Z
        '
        Me.TXT_Z.Location = New System.Drawing.Point(22, 51)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Z.TabIndex = 3
        '
        'TXT_Theta
        '
        Me.TXT_Theta.Location = New System.Drawing.Point(22, 143)
        Me.TXT_Theta.Name = "TXT_Theta"
        Me.TXT_Theta.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Theta.TabIndex = 33
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 16)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "X"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label5.Location = New System.Drawing.Point(5, 144)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 16)
        Me.Label5.TabIndex = 34
        Me.Label5.Text = "Q"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X
        '
        Me.TXT_X.Location = New System.Drawing.Point(22, 27)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(48, 20)
        Me.TXT_X.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(72, 142)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(118, 24)
        Me.Label3.TabIndex = 35
        Me.Label3.Text = "deg counterclockwise"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(130, 2)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(259, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(213, 27)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(176, 170)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'LAB_F1
        '
        Me.LAB_F1.Location = New System.Drawing.Point(168, 172)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(40, 18)
        Me.LAB_F1.TabIndex = 24
        Me.LAB_F1.Text = "kips"
        Me.LAB_F1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(182, 51)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(32, 24)
        Me.LAB_L7.TabIndex = 20
        Me.LAB_L7.Text = "ft"
        Me.LAB_L7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(102, 51)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 16)
        Me.Label15.TabIndex = 19
        Me.Label15.Text = "DY"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Nmin
        '
        Me.TXT_Nmin.Location = New System.Drawing.Point(246, 51)
        Me.TXT_Nmin.Name = "TXT_Nmin"
        Me.TXT_Nmin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Nmin.TabIndex = 13
        '
        'TXT_DY
        '
        Me.TXT_DY.Enabled = False
        Me.TXT_DY.Location = New System.Drawing.Point(134, 51)
        Me.TXT_DY.Name = "TXT_DY"
        Me.TXT_DY.Size = New System.Drawing.Size(48, 20)
        Me.TXT_DY.TabIndex = 12
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(214, 51)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 16)
        Me.Label20.TabIndex = 22
        Me.Label20.Text = "nMin"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(78, 51)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(32, 24)
        Me.LAB_L6.TabIndex = 17
        Me.LAB_L6.Text = "ft"
        Me.LAB_L6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(6, 91)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(328, 80)
        Me.Label18.TabIndex = 23
        Me.Label18.Text = resources.GetString("Label18.Text")
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(6, 51)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(24, 16)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "DX"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Dyw
        '
        Me.TXT_Dyw.Enabled = False
        Me.TXT_Dyw.Location = New System.Drawing.Point(38, 171)
        Me.TXT_Dyw.Name = "TXT_Dyw"
        Me.TXT_Dyw.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Dyw.TabIndex = 14
        '
        'TXT_DX
        '
        Me.TXT_DX.Enabled = False
        Me.TXT_DX.Location = New System.Drawing.Point(30, 51)
        Me.TXT_DX.Name = "TXT_DX"
        Me.TXT_DX.Size = New System.Drawing.Size(48, 20)
        Me.TXT_DX.TabIndex = 11
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(6, 171)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(32, 16)
        Me.Label22.TabIndex = 25
        Me.Label22.Text = "Dyw"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(6, 3)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(312, 40)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Division intervals for footing where footing pressure is taken as  a point load. " & _
    "These parameters are not used when the footing is treated as a point load."
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(86, 171)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(32, 24)
        Me.LAB_L8.TabIndex = 26
        Me.LAB_L8.Text = "ft"
        Me.LAB_L8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_Active
        '
        Me.CHK_Active.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CHK_Active.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Active.Name = "CHK_Active"
        Me.CHK_Active.Size = New System.Drawing.Size(131, 49)
        Me.CHK_Active.TabIndex = 0
        Me.CHK_Active.Text = "Activate for this Stage (All Design Sections)"
        Me.CHK_Active.UseVisualStyleBackColor = False
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(5, 42)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(168, 22)
        Me.RB_PrestFromTo.TabIndex = 1
        Me.RB_PrestFromTo.Text = "From Stage                      to"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.Location = New System.Drawing.Point(158, 43)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr2.TabIndex = 3
        '
        'RB_PrestThisStage
        '
        Me.RB_PrestThisStage.Location = New System.Drawing.Point(119, 18)
        Me.RB_PrestThisStage.Name = "RB_PrestThisStage"
        Me.RB_PrestThisStage.Size = New System.Drawing.Size(120, 18)
        Me.RB_PrestThisStage.TabIndex = 0
        Me.RB_PrestThisStage.Text = "This Stage Only"
        Me.RB_PrestThisStage.UseVisualStyleBackColor = False
        '
        'TXT_Pr1
        '
        Me.TXT_Pr1.Location = New System.Drawing.Point(87, 43)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr1.TabIndex = 2
        Me.TXT_Pr1.Text = "0"
        '
        'RB_PrestALL
        '
        Me.RB_PrestALL.Checked = True
        Me.RB_PrestALL.Location = New System.Drawing.Point(6, 19)
        Me.RB_PrestALL.Name = "RB_PrestALL"
        Me.RB_PrestALL.Size = New System.Drawing.Size(107, 17)
        Me.RB_PrestALL.TabIndex = 4
        Me.RB_PrestALL.TabStop = True
        Me.RB_PrestALL.Text = "All DesignSections(nSectionCur).Stages"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TAB_Piles)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(3, 1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(445, 357)
        Me.TabControl1.TabIndex = 28
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.PAN_LAT_FORCE)
        Me.TabPage1.Controls.Add(Me.GRB_ElasticityEq)
        Me.TabPage1.Controls.Add(Me.LAB_F1)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Controls.Add(Me.LAB_L5)
        Me.TabPage1.Controls.Add(Me.TXT_Name)
        Me.TabPage1.Controls.Add(Me.TXT_P)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.TXT_X)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.TXT_L)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.LAB_L4)
        Me.TabPage1.Controls.Add(Me.TXT_Theta)
        Me.TabPage1.Controls.Add(Me.CHK_Average_Load)
        Me.TabPage1.Controls.Add(Me.TXT_Z)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.CHK_Treat_As_PointLoad)
        Me.TabPage1.Controls.Add(Me.TXT_T)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.LAB_L3)
        Me.TabPage1.Controls.Add(Me.LAB_L9)
        Me.TabPage1.Controls.Add(Me.TXT_Bx)
        Me.TabPage1.Controls.Add(Me.CHK_Surface)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.LAB_L1)
        Me.TabPage1.Controls.Add(Me.TXT_Y)
        Me.TabPage1.Controls.Add(Me.TXT_By)
        Me.TabPage1.Controls.Add(Me.LAB_L10)
        Me.TabPage1.Controls.Add(Me.LAB_L2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(437, 331)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        '
        'PAN_LAT_FORCE
        '
        Me.PAN_LAT_FORCE.Controls.Add(Me.LAB_PC1)
        Me.PAN_LAT_FORCE.Controls.Add(Me.TXT_PercentLatPileCap)
        Me.PAN_LAT_FORCE.Controls.Add(Me.Label19)
        Me.PAN_LAT_FORCE.Controls.Add(Me.LAB_F3)
        Me.PAN_LAT_FORCE.Controls.Add(Me.TXT_Fy)
        Me.PAN_LAT_FORCE.Controls.Add(Me.Label16)
        Me.PAN_LAT_FORCE.Controls.Add(Me.LAB_F2)
        Me.PAN_LAT_FORCE.Controls.Add(Me.TXT_Fx)
        Me.PAN_LAT_FORCE.Controls.Add(Me.Label14)
        Me.PAN_LAT_FORCE.Location = New System.Drawing.Point(11, 197)
        Me.PAN_LAT_FORCE.Name = "PAN_LAT_FORCE"
        Me.PAN_LAT_FORCE.Size = New System.Drawing.Size(421, 44)
        Me.PAN_LAT_FORCE.TabIndex = 48
        Me.PAN_LAT_FORCE.Visible = False
        '
        'LAB_PC1
        '
        Me.LAB_PC1.Location = New System.Drawing.Point(352, 25)
        Me.LAB_PC1.Name = "LAB_PC1"
        Me.LAB_PC1.Size = New System.Drawing.Size(40, 18)
        Me.LAB_PC1.TabIndex = 50
        Me.LAB_PC1.Text = "%"
        Me.LAB_PC1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_PercentLatPileCap
        '
        Me.TXT_PercentLatPileCap.Location = New System.Drawing.Point(301, 24)
        Me.TXT_PercentLatPileCap.Name = "TXT_PercentLatPileCap"
        Me.TXT_PercentLatPileCap.Size = New System.Drawing.Size(48, 20)
        Me.TXT_PercentLatPileCap.TabIndex = 48
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(30, 24)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(269, 18)
        Me.Label19.TabIndex = 49
        Me.Label19.Text = "Percent of lateral load resisted by pile cap"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F3
        '
        Me.LAB_F3.Location = New System.Drawing.Point(352, 3)
        Me.LAB_F3.Name = "LAB_F3"
        Me.LAB_F3.Size = New System.Drawing.Size(40, 18)
        Me.LAB_F3.TabIndex = 47
        Me.LAB_F3.Text = "kips"
        Me.LAB_F3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Fy
        '
        Me.TXT_Fy.Location = New System.Drawing.Point(301, 2)
        Me.TXT_Fy.Name = "TXT_Fy"
        Me.TXT_Fy.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fy.TabIndex = 45
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(205, 2)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(94, 18)
        Me.Label16.TabIndex = 46
        Me.Label16.Text = "Lateral Fy"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F2
        '
        Me.LAB_F2.Location = New System.Drawing.Point(158, 1)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(40, 18)
        Me.LAB_F2.TabIndex = 44
        Me.LAB_F2.Text = "kips"
        Me.LAB_F2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Fx
        '
        Me.TXT_Fx.Location = New System.Drawing.Point(107, 0)
        Me.TXT_Fx.Name = "TXT_Fx"
        Me.TXT_Fx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fx.TabIndex = 42
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(11, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(94, 18)
        Me.Label14.TabIndex = 43
        Me.Label14.Text = "Lateral Fx"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_ElasticityEq
        '
        Me.GRB_ElasticityEq.Controls.Add(Me.CBX_ElasticityEQ)
        Me.GRB_ElasticityEq.Location = New System.Drawing.Point(38, 265)
        Me.GRB_ElasticityEq.Name = "GRB_ElasticityEq"
        Me.GRB_ElasticityEq.Size = New System.Drawing.Size(351, 42)
        Me.GRB_ElasticityEq.TabIndex = 41
        Me.GRB_ElasticityEq.TabStop = False
        Me.GRB_ElasticityEq.Text = "Elasticity Equations"
        Me.GRB_ElasticityEq.Visible = False
        '
        'CBX_ElasticityEQ
        '
        Me.CBX_ElasticityEQ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBX_ElasticityEQ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ElasticityEQ.FormattingEnabled = True
        Me.CBX_ElasticityEQ.Items.AddRange(New Object() {"Default program selections", "Boussinesq (flexible walls, x m loads)", "Terzaghi (considers rigid walls and Hwall)", "DB33/T1008-2014 (use m=2 for rigid walls)", "AREMA 2015 Railway Manual (Hwall)"})
        Me.CBX_ElasticityEQ.Location = New System.Drawing.Point(3, 16)
        Me.CBX_ElasticityEQ.Name = "CBX_ElasticityEQ"
        Me.CBX_ElasticityEQ.Size = New System.Drawing.Size(345, 21)
        Me.CBX_ElasticityEQ.TabIndex = 39
        '
        'TAB_Piles
        '
        Me.TAB_Piles.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TAB_Piles.Controls.Add(Me.DGV_PILES)
        Me.TAB_Piles.Controls.Add(Me.Label9)
        Me.TAB_Piles.Controls.Add(Me.GRB_PILE_OPTS)
        Me.TAB_Piles.Location = New System.Drawing.Point(4, 22)
        Me.TAB_Piles.Name = "TAB_Piles"
        Me.TAB_Piles.Padding = New System.Windows.Forms.Padding(3)
        Me.TAB_Piles.Size = New System.Drawing.Size(437, 331)
        Me.TAB_Piles.TabIndex = 2
        Me.TAB_Piles.Text = "Pile Layout"
        '
        'DGV_PILES
        '
        Me.DGV_PILES.AllowUserToAddRows = False
        Me.DGV_PILES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_PILES.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_NAME, Me.COL_X, Me.COL_Y, Me.COL_L, Me.COL_ROT, Me.COL_EDIT})
        Me.DGV_PILES.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_PILES.Location = New System.Drawing.Point(3, 20)
        Me.DGV_PILES.Name = "DGV_PILES"
        Me.DGV_PILES.Size = New System.Drawing.Size(431, 248)
        Me.DGV_PILES.TabIndex = 0
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "Pile Name"
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_NAME.Width = 60
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "x"
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_X.Width = 60
        '
        'COL_Y
        '
        Me.COL_Y.HeaderText = "y"
        Me.COL_Y.Name = "COL_Y"
        Me.COL_Y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Y.Width = 60
        '
        'COL_L
        '
        Me.COL_L.HeaderText = "Length"
        Me.COL_L.Name = "COL_L"
        Me.COL_L.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_L.Width = 60
        '
        'COL_ROT
        '
        Me.COL_ROT.FillWeight = 60.0!
        Me.COL_ROT.HeaderText = "Local Rotation"
        Me.COL_ROT.Name = "COL_ROT"
        Me.COL_ROT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_ROT.Width = 60
        '
        'COL_EDIT
        '
        Me.COL_EDIT.HeaderText = "Edit Pile"
        Me.COL_EDIT.Name = "COL_EDIT"
        Me.COL_EDIT.Width = 60
        '
        'Label9
        '
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label9.Location = New System.Drawing.Point(3, 3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(431, 17)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "All coordinates are local to the pile cap (footing center)"
        '
        'GRB_PILE_OPTS
        '
        Me.GRB_PILE_OPTS.Controls.Add(Me.CHK_PilesAreFixed)
        Me.GRB_PILE_OPTS.Controls.Add(Me.BTN_ADD_PILE)
        Me.GRB_PILE_OPTS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_PILE_OPTS.Location = New System.Drawing.Point(3, 268)
        Me.GRB_PILE_OPTS.Name = "GRB_PILE_OPTS"
        Me.GRB_PILE_OPTS.Size = New System.Drawing.Size(431, 60)
        Me.GRB_PILE_OPTS.TabIndex = 1
        Me.GRB_PILE_OPTS.TabStop = False
        Me.GRB_PILE_OPTS.Text = "Add piles and options"
        '
        'CHK_PilesAreFixed
        '
        Me.CHK_PilesAreFixed.AutoSize = True
        Me.CHK_PilesAreFixed.Location = New System.Drawing.Point(158, 22)
        Me.CHK_PilesAreFixed.Name = "CHK_PilesAreFixed"
        Me.CHK_PilesAreFixed.Size = New System.Drawing.Size(142, 17)
        Me.CHK_PilesAreFixed.TabIndex = 41
        Me.CHK_PilesAreFixed.Text = "Piles are fixed in pile cap"
        Me.CHK_PilesAreFixed.UseVisualStyleBackColor = True
        Me.CHK_PilesAreFixed.Visible = False
        '
        'BTN_ADD_PILE
        '
        Me.BTN_ADD_PILE.Id = "82d0ff06-e943-4ef1-ba49-b68965fcbf2d"
        Me.BTN_ADD_PILE.Location = New System.Drawing.Point(3, 16)
        Me.BTN_ADD_PILE.Name = "BTN_ADD_PILE"
        Me.BTN_ADD_PILE.Size = New System.Drawing.Size(89, 23)
        Me.BTN_ADD_PILE.TabIndex = 40
        Me.BTN_ADD_PILE.Text = "Add pile"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.LAB_L8)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.LAB_L7)
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.TXT_DX)
        Me.TabPage2.Controls.Add(Me.TXT_Nmin)
        Me.TabPage2.Controls.Add(Me.TXT_Dyw)
        Me.TabPage2.Controls.Add(Me.TXT_DY)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.LAB_L6)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(437, 331)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Advanced"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_Active)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(8, 364)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(137, 68)
        Me.GroupBox1.TabIndex = 29
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Activate/Deactivate"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RB_PrestALL)
        Me.GroupBox2.Controls.Add(Me.TXT_Pr1)
        Me.GroupBox2.Controls.Add(Me.TXT_Pr2)
        Me.GroupBox2.Controls.Add(Me.RB_PrestThisStage)
        Me.GroupBox2.Controls.Add(Me.RB_PrestFromTo)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(151, 364)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(289, 69)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Apply Changes to Stages"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "368a9aa3-d436-4b90-80fb-70e5363337e1"
        Me.BTNCancel.Location = New System.Drawing.Point(365, 436)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "685fde45-2fda-48c1-99bd-3b2b394192ee"
        Me.BTNOk.Location = New System.Drawing.Point(285, 436)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_Footing
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(450, 476)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Footing"
        Me.ShowInTaskbar = False
        Me.Text = "Footing Options  (3D Loads)"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.PAN_LAT_FORCE.ResumeLayout(False)
        Me.PAN_LAT_FORCE.PerformLayout()
        Me.GRB_ElasticityEq.ResumeLayout(False)
        Me.TAB_Piles.ResumeLayout(False)
        CType(Me.DGV_PILES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_PILE_OPTS.ResumeLayout(False)
        Me.GRB_PILE_OPTS.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents LAB_F1 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents TXT_P As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_X As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_L As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Theta As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Average_Load As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Z As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CHK_Treat_As_PointLoad As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_T As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L9 As System.Windows.Forms.Label
    Friend WithEvents TXT_Bx As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Surface As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Y As System.Windows.Forms.TextBox
    Friend WithEvents TXT_By As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L10 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents LAB_L8 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TXT_DX As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Nmin As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Dyw As System.Windows.Forms.TextBox
    Friend WithEvents TXT_DY As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents CHK_Active As System.Windows.Forms.CheckBox
    Friend WithEvents RB_PrestALL As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Pr1 As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestThisStage As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Pr2 As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestFromTo As System.Windows.Forms.RadioButton
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents GRB_ElasticityEq As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_ElasticityEQ As System.Windows.Forms.ComboBox
    Friend WithEvents TAB_Piles As System.Windows.Forms.TabPage
    Friend WithEvents DGV_PILES As System.Windows.Forms.DataGridView
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GRB_PILE_OPTS As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_ADD_PILE As Elegant.Ui.Button
    Friend WithEvents COL_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_L As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ROT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents PAN_LAT_FORCE As System.Windows.Forms.Panel
    Friend WithEvents LAB_F3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Fy As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LAB_F2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Fx As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CHK_PilesAreFixed As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_PC1 As System.Windows.Forms.Label
    Friend WithEvents TXT_PercentLatPileCap As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As Label
End Class
End Namespace
