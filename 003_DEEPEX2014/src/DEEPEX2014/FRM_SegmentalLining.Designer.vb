Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SegmentalLining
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
        Me.GRB_LST = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.BTN_DELETE = New Elegant.Ui.Button()
        Me.BTN_Clone = New Elegant.Ui.Button()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_THETA = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_TAPER_CIRC = New System.Windows.Forms.ComboBox()
        Me.GRB_CIRC_TAPER = New System.Windows.Forms.GroupBox()
        Me.PAN_OFFSET_CENTER = New System.Windows.Forms.Panel()
        Me.LAB_D10 = New System.Windows.Forms.Label()
        Me.TXT_CenterOffset = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.LAB_D9 = New System.Windows.Forms.Label()
        Me.TXT_TaperVerticalEnd = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LAB_D8 = New System.Windows.Forms.Label()
        Me.TXT_TaperVerticalStar = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.LAB_D7 = New System.Windows.Forms.Label()
        Me.TXT_TaperLongEnd = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.LAB_D6 = New System.Windows.Forms.Label()
        Me.TXT_TaperLongStart = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.CBX_EndJoint = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.CBX_StartJoint = New System.Windows.Forms.ComboBox()
        Me.GRB_DRAW = New System.Windows.Forms.GroupBox()
        Me.PBX = New System.Windows.Forms.PictureBox()
        Me.PBX_TOP_VIEW = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GRB_RADIAL_SLANT = New System.Windows.Forms.GroupBox()
        Me.PAN_RAD_SLANT_OFFSET = New System.Windows.Forms.Panel()
        Me.LAB_D5 = New System.Windows.Forms.Label()
        Me.TXT_RadialSlantOffset = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.PAN_RAD_SLANT_ANGLE = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TXT_RadialSlantDeg = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.CBX_RadialSlantType = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.GRB_TAPER = New System.Windows.Forms.GroupBox()
        Me.PAN_TAPER_OFFSETS = New System.Windows.Forms.Panel()
        Me.LAB_D2 = New System.Windows.Forms.Label()
        Me.TXT_TaperOffsetRight = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_D1 = New System.Windows.Forms.Label()
        Me.TXT_TaperOffsetLeft = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PAN_TAPER_ANGLES = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_TaperAngleRight = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_TaperAngleLeft = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.CBX_TAPER_DEFINE = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_D4 = New System.Windows.Forms.Label()
        Me.TXT_Width = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_D3 = New System.Windows.Forms.Label()
        Me.TXT_Thickness = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_r = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_RADIUS_TYPE = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_CAT = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Shape = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BTN_StartJoint = New Elegant.Ui.Button()
        Me.BTN_EndJoint = New Elegant.Ui.Button()
        Me.GRB_LST.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GRB.SuspendLayout()
        Me.GRB_CIRC_TAPER.SuspendLayout()
        Me.PAN_OFFSET_CENTER.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRB_DRAW.SuspendLayout()
        CType(Me.PBX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBX_TOP_VIEW, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GRB_RADIAL_SLANT.SuspendLayout()
        Me.PAN_RAD_SLANT_OFFSET.SuspendLayout()
        Me.PAN_RAD_SLANT_ANGLE.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.GRB_TAPER.SuspendLayout()
        Me.PAN_TAPER_OFFSETS.SuspendLayout()
        Me.PAN_TAPER_ANGLES.SuspendLayout()
        Me.Panel5.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GRB_LST
        '
        Me.GRB_LST.Controls.Add(Me.LST)
        Me.GRB_LST.Controls.Add(Me.BTN_ADD)
        Me.GRB_LST.Controls.Add(Me.BTN_DELETE)
        Me.GRB_LST.Controls.Add(Me.BTN_Clone)
        Me.GRB_LST.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_LST.Location = New System.Drawing.Point(0, 0)
        Me.GRB_LST.Name = "GRB_LST"
        Me.GRB_LST.Size = New System.Drawing.Size(141, 608)
        Me.GRB_LST.TabIndex = 77
        Me.GRB_LST.TabStop = False
        Me.GRB_LST.Text = "List"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(135, 502)
        Me.LST.TabIndex = 0
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD.Id = "6627b176-f086-42ab-951a-cee711c55c4d"
        Me.BTN_ADD.Location = New System.Drawing.Point(3, 518)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(135, 29)
        Me.BTN_ADD.TabIndex = 45
        Me.BTN_ADD.Text = "Add"
        '
        'BTN_DELETE
        '
        Me.BTN_DELETE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DELETE.Enabled = False
        Me.BTN_DELETE.Id = "e9fedb9b-ac95-4101-9e89-6342e620d76a"
        Me.BTN_DELETE.Location = New System.Drawing.Point(3, 547)
        Me.BTN_DELETE.Name = "BTN_DELETE"
        Me.BTN_DELETE.Size = New System.Drawing.Size(135, 29)
        Me.BTN_DELETE.TabIndex = 44
        Me.BTN_DELETE.Text = "Delete"
        '
        'BTN_Clone
        '
        Me.BTN_Clone.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Clone.Enabled = False
        Me.BTN_Clone.Id = "f1da3e9d-02e4-45d2-9020-cc8ef826c2b9"
        Me.BTN_Clone.Location = New System.Drawing.Point(3, 576)
        Me.BTN_Clone.Name = "BTN_Clone"
        Me.BTN_Clone.Size = New System.Drawing.Size(135, 29)
        Me.BTN_Clone.TabIndex = 46
        Me.BTN_Clone.Text = "Clone"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 608)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(954, 29)
        Me.Panel1.TabIndex = 78
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "354195b8-f3fb-4444-b88b-9c9a98096ed2"
        Me.BTNOk.Location = New System.Drawing.Point(778, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(853, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "5eef0ba1-882c-4316-ac72-b6edfeda5f5a"
        Me.BTNCancel.Location = New System.Drawing.Point(879, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB
        '
        Me.GRB.Controls.Add(Me.Label17)
        Me.GRB.Controls.Add(Me.TXT_THETA)
        Me.GRB.Controls.Add(Me.Label20)
        Me.GRB.Controls.Add(Me.Label10)
        Me.GRB.Controls.Add(Me.CBX_TAPER_CIRC)
        Me.GRB.Controls.Add(Me.GRB_CIRC_TAPER)
        Me.GRB.Controls.Add(Me.GroupBox2)
        Me.GRB.Controls.Add(Me.GRB_DRAW)
        Me.GRB.Controls.Add(Me.Panel3)
        Me.GRB.Controls.Add(Me.LAB_D4)
        Me.GRB.Controls.Add(Me.TXT_Width)
        Me.GRB.Controls.Add(Me.Label15)
        Me.GRB.Controls.Add(Me.LAB_D3)
        Me.GRB.Controls.Add(Me.TXT_Thickness)
        Me.GRB.Controls.Add(Me.Label14)
        Me.GRB.Controls.Add(Me.LAB_L1)
        Me.GRB.Controls.Add(Me.TXT_r)
        Me.GRB.Controls.Add(Me.Label12)
        Me.GRB.Controls.Add(Me.Label3)
        Me.GRB.Controls.Add(Me.CBX_RADIUS_TYPE)
        Me.GRB.Controls.Add(Me.Label2)
        Me.GRB.Controls.Add(Me.CBX_CAT)
        Me.GRB.Controls.Add(Me.Label1)
        Me.GRB.Controls.Add(Me.CBX_Shape)
        Me.GRB.Controls.Add(Me.Label8)
        Me.GRB.Controls.Add(Me.TXT_Name)
        Me.GRB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB.Enabled = False
        Me.GRB.Location = New System.Drawing.Point(141, 0)
        Me.GRB.Name = "GRB"
        Me.GRB.Size = New System.Drawing.Size(813, 608)
        Me.GRB.TabIndex = 79
        Me.GRB.TabStop = False
        Me.GRB.Text = "Segmental Lining Template Data"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(356, 180)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(49, 16)
        Me.Label17.TabIndex = 134
        Me.Label17.Text = "deg"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_THETA
        '
        Me.TXT_THETA.Location = New System.Drawing.Point(277, 179)
        Me.TXT_THETA.Name = "TXT_THETA"
        Me.TXT_THETA.Size = New System.Drawing.Size(77, 20)
        Me.TXT_THETA.TabIndex = 133
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(94, 181)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(177, 16)
        Me.Label20.TabIndex = 132
        Me.Label20.Text = "Panel arc angle (theta)"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(12, 476)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 16)
        Me.Label10.TabIndex = 131
        Me.Label10.Text = "Taper"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TAPER_CIRC
        '
        Me.CBX_TAPER_CIRC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TAPER_CIRC.FormattingEnabled = True
        Me.CBX_TAPER_CIRC.Items.AddRange(New Object() {"Straight sections (for lines)", "Tapered sections for curve (symmetrical taper)", "End side taper for curves (one side taper)"})
        Me.CBX_TAPER_CIRC.Location = New System.Drawing.Point(96, 471)
        Me.CBX_TAPER_CIRC.Name = "CBX_TAPER_CIRC"
        Me.CBX_TAPER_CIRC.Size = New System.Drawing.Size(259, 21)
        Me.CBX_TAPER_CIRC.TabIndex = 130
        '
        'GRB_CIRC_TAPER
        '
        Me.GRB_CIRC_TAPER.Controls.Add(Me.PAN_OFFSET_CENTER)
        Me.GRB_CIRC_TAPER.Controls.Add(Me.Panel4)
        Me.GRB_CIRC_TAPER.Controls.Add(Me.Panel7)
        Me.GRB_CIRC_TAPER.Location = New System.Drawing.Point(6, 494)
        Me.GRB_CIRC_TAPER.Name = "GRB_CIRC_TAPER"
        Me.GRB_CIRC_TAPER.Size = New System.Drawing.Size(402, 113)
        Me.GRB_CIRC_TAPER.TabIndex = 126
        Me.GRB_CIRC_TAPER.TabStop = False
        Me.GRB_CIRC_TAPER.Text = "Taper for generating tunnel curves"
        '
        'PAN_OFFSET_CENTER
        '
        Me.PAN_OFFSET_CENTER.Controls.Add(Me.LAB_D10)
        Me.PAN_OFFSET_CENTER.Controls.Add(Me.TXT_CenterOffset)
        Me.PAN_OFFSET_CENTER.Controls.Add(Me.Label29)
        Me.PAN_OFFSET_CENTER.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_OFFSET_CENTER.Location = New System.Drawing.Point(3, 62)
        Me.PAN_OFFSET_CENTER.Name = "PAN_OFFSET_CENTER"
        Me.PAN_OFFSET_CENTER.Size = New System.Drawing.Size(396, 22)
        Me.PAN_OFFSET_CENTER.TabIndex = 87
        Me.PAN_OFFSET_CENTER.Visible = False
        '
        'LAB_D10
        '
        Me.LAB_D10.Location = New System.Drawing.Point(305, 1)
        Me.LAB_D10.Name = "LAB_D10"
        Me.LAB_D10.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D10.TabIndex = 119
        Me.LAB_D10.Text = "deg"
        Me.LAB_D10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_CenterOffset
        '
        Me.TXT_CenterOffset.Location = New System.Drawing.Point(207, 0)
        Me.TXT_CenterOffset.Name = "TXT_CenterOffset"
        Me.TXT_CenterOffset.Size = New System.Drawing.Size(95, 20)
        Me.TXT_CenterOffset.TabIndex = 118
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(24, 2)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(177, 16)
        Me.Label29.TabIndex = 117
        Me.Label29.Text = "Offset from start to center"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LAB_D9)
        Me.Panel4.Controls.Add(Me.TXT_TaperVerticalEnd)
        Me.Panel4.Controls.Add(Me.Label16)
        Me.Panel4.Controls.Add(Me.LAB_D8)
        Me.Panel4.Controls.Add(Me.TXT_TaperVerticalStar)
        Me.Panel4.Controls.Add(Me.Label19)
        Me.Panel4.Location = New System.Drawing.Point(27, 94)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(396, 46)
        Me.Panel4.TabIndex = 86
        Me.Panel4.Visible = False
        '
        'LAB_D9
        '
        Me.LAB_D9.Location = New System.Drawing.Point(305, 26)
        Me.LAB_D9.Name = "LAB_D9"
        Me.LAB_D9.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D9.TabIndex = 116
        Me.LAB_D9.Text = "deg"
        Me.LAB_D9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TaperVerticalEnd
        '
        Me.TXT_TaperVerticalEnd.Location = New System.Drawing.Point(207, 25)
        Me.TXT_TaperVerticalEnd.Name = "TXT_TaperVerticalEnd"
        Me.TXT_TaperVerticalEnd.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TaperVerticalEnd.TabIndex = 115
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(24, 27)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(177, 16)
        Me.Label16.TabIndex = 114
        Me.Label16.Text = "Vertical End taper"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D8
        '
        Me.LAB_D8.Location = New System.Drawing.Point(305, 4)
        Me.LAB_D8.Name = "LAB_D8"
        Me.LAB_D8.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D8.TabIndex = 113
        Me.LAB_D8.Text = "deg"
        Me.LAB_D8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TaperVerticalStar
        '
        Me.TXT_TaperVerticalStar.Location = New System.Drawing.Point(207, 3)
        Me.TXT_TaperVerticalStar.Name = "TXT_TaperVerticalStar"
        Me.TXT_TaperVerticalStar.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TaperVerticalStar.TabIndex = 104
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(24, 5)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(177, 16)
        Me.Label19.TabIndex = 103
        Me.Label19.Text = "Vertical Start taper"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.LAB_D7)
        Me.Panel7.Controls.Add(Me.TXT_TaperLongEnd)
        Me.Panel7.Controls.Add(Me.Label24)
        Me.Panel7.Controls.Add(Me.LAB_D6)
        Me.Panel7.Controls.Add(Me.TXT_TaperLongStart)
        Me.Panel7.Controls.Add(Me.Label26)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(3, 16)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(396, 46)
        Me.Panel7.TabIndex = 85
        '
        'LAB_D7
        '
        Me.LAB_D7.Location = New System.Drawing.Point(305, 26)
        Me.LAB_D7.Name = "LAB_D7"
        Me.LAB_D7.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D7.TabIndex = 116
        Me.LAB_D7.Text = "deg"
        Me.LAB_D7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TaperLongEnd
        '
        Me.TXT_TaperLongEnd.Location = New System.Drawing.Point(207, 25)
        Me.TXT_TaperLongEnd.Name = "TXT_TaperLongEnd"
        Me.TXT_TaperLongEnd.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TaperLongEnd.TabIndex = 115
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(24, 27)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(177, 16)
        Me.Label24.TabIndex = 114
        Me.Label24.Text = "Longitudinal End taper"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D6
        '
        Me.LAB_D6.Location = New System.Drawing.Point(305, 4)
        Me.LAB_D6.Name = "LAB_D6"
        Me.LAB_D6.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D6.TabIndex = 113
        Me.LAB_D6.Text = "deg"
        Me.LAB_D6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TaperLongStart
        '
        Me.TXT_TaperLongStart.Location = New System.Drawing.Point(207, 3)
        Me.TXT_TaperLongStart.Name = "TXT_TaperLongStart"
        Me.TXT_TaperLongStart.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TaperLongStart.TabIndex = 104
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(24, 5)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(177, 16)
        Me.Label26.TabIndex = 103
        Me.Label26.Text = "Longitudinal Start taper"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BTN_EndJoint)
        Me.GroupBox2.Controls.Add(Me.BTN_StartJoint)
        Me.GroupBox2.Controls.Add(Me.Label28)
        Me.GroupBox2.Controls.Add(Me.CBX_EndJoint)
        Me.GroupBox2.Controls.Add(Me.Label27)
        Me.GroupBox2.Controls.Add(Me.CBX_StartJoint)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 399)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(399, 66)
        Me.GroupBox2.TabIndex = 129
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Joint Types"
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(12, 42)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(78, 16)
        Me.Label28.TabIndex = 130
        Me.Label28.Text = "End joint"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_EndJoint
        '
        Me.CBX_EndJoint.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_EndJoint.FormattingEnabled = True
        Me.CBX_EndJoint.Items.AddRange(New Object() {"External", "Internal", "Center"})
        Me.CBX_EndJoint.Location = New System.Drawing.Point(92, 39)
        Me.CBX_EndJoint.Name = "CBX_EndJoint"
        Me.CBX_EndJoint.Size = New System.Drawing.Size(209, 21)
        Me.CBX_EndJoint.TabIndex = 129
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(12, 16)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(78, 16)
        Me.Label27.TabIndex = 128
        Me.Label27.Text = "Start joint"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_StartJoint
        '
        Me.CBX_StartJoint.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StartJoint.FormattingEnabled = True
        Me.CBX_StartJoint.Items.AddRange(New Object() {"External", "Internal", "Center"})
        Me.CBX_StartJoint.Location = New System.Drawing.Point(92, 13)
        Me.CBX_StartJoint.Name = "CBX_StartJoint"
        Me.CBX_StartJoint.Size = New System.Drawing.Size(209, 21)
        Me.CBX_StartJoint.TabIndex = 127
        '
        'GRB_DRAW
        '
        Me.GRB_DRAW.Controls.Add(Me.PBX)
        Me.GRB_DRAW.Controls.Add(Me.PBX_TOP_VIEW)
        Me.GRB_DRAW.Location = New System.Drawing.Point(411, 16)
        Me.GRB_DRAW.Name = "GRB_DRAW"
        Me.GRB_DRAW.Size = New System.Drawing.Size(402, 589)
        Me.GRB_DRAW.TabIndex = 125
        Me.GRB_DRAW.TabStop = False
        Me.GRB_DRAW.Text = "Drawing"
        '
        'PBX
        '
        Me.PBX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBX.Location = New System.Drawing.Point(3, 16)
        Me.PBX.Name = "PBX"
        Me.PBX.Size = New System.Drawing.Size(396, 311)
        Me.PBX.TabIndex = 1
        Me.PBX.TabStop = False
        '
        'PBX_TOP_VIEW
        '
        Me.PBX_TOP_VIEW.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PBX_TOP_VIEW.Location = New System.Drawing.Point(3, 327)
        Me.PBX_TOP_VIEW.Name = "PBX_TOP_VIEW"
        Me.PBX_TOP_VIEW.Size = New System.Drawing.Size(396, 259)
        Me.PBX_TOP_VIEW.TabIndex = 135
        Me.PBX_TOP_VIEW.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.GRB_RADIAL_SLANT)
        Me.Panel3.Controls.Add(Me.GRB_TAPER)
        Me.Panel3.Location = New System.Drawing.Point(3, 207)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(402, 187)
        Me.Panel3.TabIndex = 124
        '
        'GRB_RADIAL_SLANT
        '
        Me.GRB_RADIAL_SLANT.Controls.Add(Me.PAN_RAD_SLANT_OFFSET)
        Me.GRB_RADIAL_SLANT.Controls.Add(Me.PAN_RAD_SLANT_ANGLE)
        Me.GRB_RADIAL_SLANT.Controls.Add(Me.Panel6)
        Me.GRB_RADIAL_SLANT.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_RADIAL_SLANT.Location = New System.Drawing.Point(0, 98)
        Me.GRB_RADIAL_SLANT.Name = "GRB_RADIAL_SLANT"
        Me.GRB_RADIAL_SLANT.Size = New System.Drawing.Size(402, 79)
        Me.GRB_RADIAL_SLANT.TabIndex = 123
        Me.GRB_RADIAL_SLANT.TabStop = False
        Me.GRB_RADIAL_SLANT.Text = "Radial Slant (for inserting key segment, if inserted vertically use slant)"
        '
        'PAN_RAD_SLANT_OFFSET
        '
        Me.PAN_RAD_SLANT_OFFSET.Controls.Add(Me.LAB_D5)
        Me.PAN_RAD_SLANT_OFFSET.Controls.Add(Me.TXT_RadialSlantOffset)
        Me.PAN_RAD_SLANT_OFFSET.Controls.Add(Me.Label18)
        Me.PAN_RAD_SLANT_OFFSET.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_RAD_SLANT_OFFSET.Location = New System.Drawing.Point(3, 74)
        Me.PAN_RAD_SLANT_OFFSET.Name = "PAN_RAD_SLANT_OFFSET"
        Me.PAN_RAD_SLANT_OFFSET.Size = New System.Drawing.Size(396, 29)
        Me.PAN_RAD_SLANT_OFFSET.TabIndex = 86
        Me.PAN_RAD_SLANT_OFFSET.Visible = False
        '
        'LAB_D5
        '
        Me.LAB_D5.Location = New System.Drawing.Point(305, 4)
        Me.LAB_D5.Name = "LAB_D5"
        Me.LAB_D5.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D5.TabIndex = 113
        Me.LAB_D5.Text = "deg"
        Me.LAB_D5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RadialSlantOffset
        '
        Me.TXT_RadialSlantOffset.Location = New System.Drawing.Point(207, 3)
        Me.TXT_RadialSlantOffset.Name = "TXT_RadialSlantOffset"
        Me.TXT_RadialSlantOffset.Size = New System.Drawing.Size(95, 20)
        Me.TXT_RadialSlantOffset.TabIndex = 104
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(24, 3)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(177, 16)
        Me.Label18.TabIndex = 103
        Me.Label18.Text = "Slant offset (from outside arc)"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_RAD_SLANT_ANGLE
        '
        Me.PAN_RAD_SLANT_ANGLE.Controls.Add(Me.Label21)
        Me.PAN_RAD_SLANT_ANGLE.Controls.Add(Me.TXT_RadialSlantDeg)
        Me.PAN_RAD_SLANT_ANGLE.Controls.Add(Me.Label22)
        Me.PAN_RAD_SLANT_ANGLE.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_RAD_SLANT_ANGLE.Location = New System.Drawing.Point(3, 46)
        Me.PAN_RAD_SLANT_ANGLE.Name = "PAN_RAD_SLANT_ANGLE"
        Me.PAN_RAD_SLANT_ANGLE.Size = New System.Drawing.Size(396, 28)
        Me.PAN_RAD_SLANT_ANGLE.TabIndex = 85
        Me.PAN_RAD_SLANT_ANGLE.Visible = False
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(305, 4)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(49, 16)
        Me.Label21.TabIndex = 113
        Me.Label21.Text = "deg"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_RadialSlantDeg
        '
        Me.TXT_RadialSlantDeg.Location = New System.Drawing.Point(207, 3)
        Me.TXT_RadialSlantDeg.Name = "TXT_RadialSlantDeg"
        Me.TXT_RadialSlantDeg.Size = New System.Drawing.Size(95, 20)
        Me.TXT_RadialSlantDeg.TabIndex = 104
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(24, 5)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(177, 16)
        Me.Label22.TabIndex = 103
        Me.Label22.Text = "Slant angle"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.CBX_RadialSlantType)
        Me.Panel6.Controls.Add(Me.Label23)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(3, 16)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(396, 30)
        Me.Panel6.TabIndex = 84
        '
        'CBX_RadialSlantType
        '
        Me.CBX_RadialSlantType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RadialSlantType.FormattingEnabled = True
        Me.CBX_RadialSlantType.Items.AddRange(New Object() {"None", "Slant angle", "Slant offset"})
        Me.CBX_RadialSlantType.Location = New System.Drawing.Point(90, 2)
        Me.CBX_RadialSlantType.Name = "CBX_RadialSlantType"
        Me.CBX_RadialSlantType.Size = New System.Drawing.Size(258, 21)
        Me.CBX_RadialSlantType.TabIndex = 82
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(5, 3)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(79, 16)
        Me.Label23.TabIndex = 83
        Me.Label23.Text = "Type"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_TAPER
        '
        Me.GRB_TAPER.Controls.Add(Me.PAN_TAPER_OFFSETS)
        Me.GRB_TAPER.Controls.Add(Me.PAN_TAPER_ANGLES)
        Me.GRB_TAPER.Controls.Add(Me.Panel5)
        Me.GRB_TAPER.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_TAPER.Location = New System.Drawing.Point(0, 0)
        Me.GRB_TAPER.Name = "GRB_TAPER"
        Me.GRB_TAPER.Size = New System.Drawing.Size(402, 98)
        Me.GRB_TAPER.TabIndex = 82
        Me.GRB_TAPER.TabStop = False
        Me.GRB_TAPER.Text = "Taper (along ring perimeter)"
        '
        'PAN_TAPER_OFFSETS
        '
        Me.PAN_TAPER_OFFSETS.Controls.Add(Me.LAB_D2)
        Me.PAN_TAPER_OFFSETS.Controls.Add(Me.TXT_TaperOffsetRight)
        Me.PAN_TAPER_OFFSETS.Controls.Add(Me.Label11)
        Me.PAN_TAPER_OFFSETS.Controls.Add(Me.LAB_D1)
        Me.PAN_TAPER_OFFSETS.Controls.Add(Me.TXT_TaperOffsetLeft)
        Me.PAN_TAPER_OFFSETS.Controls.Add(Me.Label13)
        Me.PAN_TAPER_OFFSETS.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_TAPER_OFFSETS.Location = New System.Drawing.Point(3, 92)
        Me.PAN_TAPER_OFFSETS.Name = "PAN_TAPER_OFFSETS"
        Me.PAN_TAPER_OFFSETS.Size = New System.Drawing.Size(396, 46)
        Me.PAN_TAPER_OFFSETS.TabIndex = 86
        Me.PAN_TAPER_OFFSETS.Visible = False
        '
        'LAB_D2
        '
        Me.LAB_D2.Location = New System.Drawing.Point(305, 26)
        Me.LAB_D2.Name = "LAB_D2"
        Me.LAB_D2.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D2.TabIndex = 116
        Me.LAB_D2.Text = "deg"
        Me.LAB_D2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TaperOffsetRight
        '
        Me.TXT_TaperOffsetRight.Location = New System.Drawing.Point(207, 25)
        Me.TXT_TaperOffsetRight.Name = "TXT_TaperOffsetRight"
        Me.TXT_TaperOffsetRight.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TaperOffsetRight.TabIndex = 115
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(24, 27)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(177, 16)
        Me.Label11.TabIndex = 114
        Me.Label11.Text = "End taper"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D1
        '
        Me.LAB_D1.Location = New System.Drawing.Point(305, 4)
        Me.LAB_D1.Name = "LAB_D1"
        Me.LAB_D1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D1.TabIndex = 113
        Me.LAB_D1.Text = "deg"
        Me.LAB_D1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TaperOffsetLeft
        '
        Me.TXT_TaperOffsetLeft.Location = New System.Drawing.Point(207, 3)
        Me.TXT_TaperOffsetLeft.Name = "TXT_TaperOffsetLeft"
        Me.TXT_TaperOffsetLeft.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TaperOffsetLeft.TabIndex = 104
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(24, 5)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(177, 16)
        Me.Label13.TabIndex = 103
        Me.Label13.Text = "Start taper"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_TAPER_ANGLES
        '
        Me.PAN_TAPER_ANGLES.Controls.Add(Me.Label6)
        Me.PAN_TAPER_ANGLES.Controls.Add(Me.TXT_TaperAngleRight)
        Me.PAN_TAPER_ANGLES.Controls.Add(Me.Label9)
        Me.PAN_TAPER_ANGLES.Controls.Add(Me.Label7)
        Me.PAN_TAPER_ANGLES.Controls.Add(Me.TXT_TaperAngleLeft)
        Me.PAN_TAPER_ANGLES.Controls.Add(Me.Label5)
        Me.PAN_TAPER_ANGLES.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_TAPER_ANGLES.Location = New System.Drawing.Point(3, 46)
        Me.PAN_TAPER_ANGLES.Name = "PAN_TAPER_ANGLES"
        Me.PAN_TAPER_ANGLES.Size = New System.Drawing.Size(396, 46)
        Me.PAN_TAPER_ANGLES.TabIndex = 85
        Me.PAN_TAPER_ANGLES.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(305, 26)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(49, 16)
        Me.Label6.TabIndex = 116
        Me.Label6.Text = "deg"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TaperAngleRight
        '
        Me.TXT_TaperAngleRight.Location = New System.Drawing.Point(207, 25)
        Me.TXT_TaperAngleRight.Name = "TXT_TaperAngleRight"
        Me.TXT_TaperAngleRight.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TaperAngleRight.TabIndex = 115
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(24, 27)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(177, 16)
        Me.Label9.TabIndex = 114
        Me.Label9.Text = "End taper"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(305, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 16)
        Me.Label7.TabIndex = 113
        Me.Label7.Text = "deg"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_TaperAngleLeft
        '
        Me.TXT_TaperAngleLeft.Location = New System.Drawing.Point(207, 3)
        Me.TXT_TaperAngleLeft.Name = "TXT_TaperAngleLeft"
        Me.TXT_TaperAngleLeft.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TaperAngleLeft.TabIndex = 104
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(24, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(177, 16)
        Me.Label5.TabIndex = 103
        Me.Label5.Text = "Start taper"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.CBX_TAPER_DEFINE)
        Me.Panel5.Controls.Add(Me.Label4)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel5.Location = New System.Drawing.Point(3, 16)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(396, 30)
        Me.Panel5.TabIndex = 84
        '
        'CBX_TAPER_DEFINE
        '
        Me.CBX_TAPER_DEFINE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TAPER_DEFINE.FormattingEnabled = True
        Me.CBX_TAPER_DEFINE.Items.AddRange(New Object() {"Taper from angles", "Taper from offsets"})
        Me.CBX_TAPER_DEFINE.Location = New System.Drawing.Point(90, 2)
        Me.CBX_TAPER_DEFINE.Name = "CBX_TAPER_DEFINE"
        Me.CBX_TAPER_DEFINE.Size = New System.Drawing.Size(258, 21)
        Me.CBX_TAPER_DEFINE.TabIndex = 82
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(5, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 16)
        Me.Label4.TabIndex = 83
        Me.Label4.Text = "Radius ref."
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D4
        '
        Me.LAB_D4.Location = New System.Drawing.Point(356, 154)
        Me.LAB_D4.Name = "LAB_D4"
        Me.LAB_D4.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D4.TabIndex = 122
        Me.LAB_D4.Text = "deg"
        Me.LAB_D4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Width
        '
        Me.TXT_Width.Location = New System.Drawing.Point(277, 153)
        Me.TXT_Width.Name = "TXT_Width"
        Me.TXT_Width.Size = New System.Drawing.Size(77, 20)
        Me.TXT_Width.TabIndex = 121
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(94, 155)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(177, 16)
        Me.Label15.TabIndex = 120
        Me.Label15.Text = "Width (along tunnel axis)"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_D3
        '
        Me.LAB_D3.Location = New System.Drawing.Point(353, 131)
        Me.LAB_D3.Name = "LAB_D3"
        Me.LAB_D3.Size = New System.Drawing.Size(49, 16)
        Me.LAB_D3.TabIndex = 119
        Me.LAB_D3.Text = "deg"
        Me.LAB_D3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Thickness
        '
        Me.TXT_Thickness.Location = New System.Drawing.Point(277, 127)
        Me.TXT_Thickness.Name = "TXT_Thickness"
        Me.TXT_Thickness.Size = New System.Drawing.Size(77, 20)
        Me.TXT_Thickness.TabIndex = 118
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(210, 127)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(67, 16)
        Me.Label14.TabIndex = 117
        Me.Label14.Text = "Thickness"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(177, 126)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_L1.TabIndex = 116
        Me.LAB_L1.Text = "deg"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_r
        '
        Me.TXT_r.Location = New System.Drawing.Point(96, 125)
        Me.TXT_r.Name = "TXT_r"
        Me.TXT_r.Size = New System.Drawing.Size(78, 20)
        Me.TXT_r.TabIndex = 115
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 127)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(85, 16)
        Me.Label12.TabIndex = 114
        Me.Label12.Text = "Radius"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 100)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 16)
        Me.Label3.TabIndex = 81
        Me.Label3.Text = "Radius ref."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RADIUS_TYPE
        '
        Me.CBX_RADIUS_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RADIUS_TYPE.FormattingEnabled = True
        Me.CBX_RADIUS_TYPE.Items.AddRange(New Object() {"External", "Internal", "Center"})
        Me.CBX_RADIUS_TYPE.Location = New System.Drawing.Point(96, 98)
        Me.CBX_RADIUS_TYPE.Name = "CBX_RADIUS_TYPE"
        Me.CBX_RADIUS_TYPE.Size = New System.Drawing.Size(258, 21)
        Me.CBX_RADIUS_TYPE.TabIndex = 80
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(79, 16)
        Me.Label2.TabIndex = 79
        Me.Label2.Text = "Category"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CAT
        '
        Me.CBX_CAT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CAT.FormattingEnabled = True
        Me.CBX_CAT.Items.AddRange(New Object() {"Main", "Key", "Counter", "Other"})
        Me.CBX_CAT.Location = New System.Drawing.Point(96, 71)
        Me.CBX_CAT.Name = "CBX_CAT"
        Me.CBX_CAT.Size = New System.Drawing.Size(258, 21)
        Me.CBX_CAT.TabIndex = 78
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 16)
        Me.Label1.TabIndex = 77
        Me.Label1.Text = "Shape"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Shape
        '
        Me.CBX_Shape.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Shape.FormattingEnabled = True
        Me.CBX_Shape.Items.AddRange(New Object() {"Rectangular", "Trapezoidal", "Romboidal", "Honeycomb"})
        Me.CBX_Shape.Location = New System.Drawing.Point(96, 44)
        Me.CBX_Shape.Name = "CBX_Shape"
        Me.CBX_Shape.Size = New System.Drawing.Size(258, 21)
        Me.CBX_Shape.TabIndex = 76
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 20)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 75
        Me.Label8.Text = "Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(96, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(259, 20)
        Me.TXT_Name.TabIndex = 74
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BTN_StartJoint
        '
        Me.BTN_StartJoint.Id = "4ff52ebd-e2e6-4da9-aea0-3a514e6609f7"
        Me.BTN_StartJoint.Location = New System.Drawing.Point(306, 13)
        Me.BTN_StartJoint.Name = "BTN_StartJoint"
        Me.BTN_StartJoint.Size = New System.Drawing.Size(75, 21)
        Me.BTN_StartJoint.TabIndex = 46
        Me.BTN_StartJoint.Text = "Add/Edit"
        '
        'BTN_EndJoint
        '
        Me.BTN_EndJoint.Id = "e64fc62c-b86d-4446-b1c5-3948d6190470"
        Me.BTN_EndJoint.Location = New System.Drawing.Point(306, 40)
        Me.BTN_EndJoint.Name = "BTN_EndJoint"
        Me.BTN_EndJoint.Size = New System.Drawing.Size(75, 21)
        Me.BTN_EndJoint.TabIndex = 131
        Me.BTN_EndJoint.Text = "Add/Edit"
        '
        'FRM_SegmentalLining
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(954, 637)
        Me.Controls.Add(Me.GRB)
        Me.Controls.Add(Me.GRB_LST)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SegmentalLining"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Segmental Lining Panel Templates"
        Me.GRB_LST.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GRB.ResumeLayout(False)
        Me.GRB.PerformLayout()
        Me.GRB_CIRC_TAPER.ResumeLayout(False)
        Me.PAN_OFFSET_CENTER.ResumeLayout(False)
        Me.PAN_OFFSET_CENTER.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GRB_DRAW.ResumeLayout(False)
        CType(Me.PBX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBX_TOP_VIEW, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.GRB_RADIAL_SLANT.ResumeLayout(False)
        Me.PAN_RAD_SLANT_OFFSET.ResumeLayout(False)
        Me.PAN_RAD_SLANT_OFFSET.PerformLayout()
        Me.PAN_RAD_SLANT_ANGLE.ResumeLayout(False)
        Me.PAN_RAD_SLANT_ANGLE.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.GRB_TAPER.ResumeLayout(False)
        Me.PAN_TAPER_OFFSETS.ResumeLayout(False)
        Me.PAN_TAPER_OFFSETS.PerformLayout()
        Me.PAN_TAPER_ANGLES.ResumeLayout(False)
        Me.PAN_TAPER_ANGLES.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GRB_LST As System.Windows.Forms.GroupBox
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents BTN_ADD As Elegant.Ui.Button
    Friend WithEvents BTN_DELETE As Elegant.Ui.Button
    Friend WithEvents BTN_Clone As Elegant.Ui.Button
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Shape As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_CAT As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_RADIUS_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_TAPER As System.Windows.Forms.GroupBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents CBX_TAPER_DEFINE As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PAN_TAPER_ANGLES As System.Windows.Forms.Panel
    Friend WithEvents TXT_TaperAngleLeft As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_TaperAngleRight As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents PAN_TAPER_OFFSETS As System.Windows.Forms.Panel
    Friend WithEvents LAB_D2 As System.Windows.Forms.Label
    Friend WithEvents TXT_TaperOffsetRight As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents LAB_D1 As System.Windows.Forms.Label
    Friend WithEvents TXT_TaperOffsetLeft As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LAB_D4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Width As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LAB_D3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Thickness As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_r As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents GRB_RADIAL_SLANT As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_RAD_SLANT_OFFSET As System.Windows.Forms.Panel
    Friend WithEvents LAB_D5 As System.Windows.Forms.Label
    Friend WithEvents TXT_RadialSlantOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents PAN_RAD_SLANT_ANGLE As System.Windows.Forms.Panel
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TXT_RadialSlantDeg As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents CBX_RadialSlantType As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GRB_DRAW As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_CIRC_TAPER As System.Windows.Forms.GroupBox
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents LAB_D7 As System.Windows.Forms.Label
    Friend WithEvents TXT_TaperLongEnd As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents LAB_D6 As System.Windows.Forms.Label
    Friend WithEvents TXT_TaperLongStart As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents LAB_D9 As System.Windows.Forms.Label
    Friend WithEvents TXT_TaperVerticalEnd As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LAB_D8 As System.Windows.Forms.Label
    Friend WithEvents TXT_TaperVerticalStar As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents CBX_EndJoint As System.Windows.Forms.ComboBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents CBX_StartJoint As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CBX_TAPER_CIRC As System.Windows.Forms.ComboBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TXT_THETA As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents PBX As System.Windows.Forms.PictureBox
    Friend WithEvents PBX_TOP_VIEW As PictureBox
    Friend WithEvents PAN_OFFSET_CENTER As Panel
    Friend WithEvents LAB_D10 As Label
    Friend WithEvents TXT_CenterOffset As TextBox
    Friend WithEvents Label29 As Label
    Friend WithEvents BTN_EndJoint As Elegant.Ui.Button
    Friend WithEvents BTN_StartJoint As Elegant.Ui.Button
End Class
End Namespace
