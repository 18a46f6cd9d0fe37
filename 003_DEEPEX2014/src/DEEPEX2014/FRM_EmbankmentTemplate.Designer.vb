Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_EmbankmentTemplate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_EmbankmentTemplate))
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB_EMBANKMENT = New System.Windows.Forms.GroupBox()
        Me.PAN_SURCHARGE = New System.Windows.Forms.Panel()
        Me.PAN_SUR2 = New System.Windows.Forms.Panel()
        Me.PAN_SUR4 = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_Tracks = New System.Windows.Forms.TextBox()
        Me.PAN_SUR3 = New System.Windows.Forms.Panel()
        Me.TXT_QSUR = New System.Windows.Forms.TextBox()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.CBX_SURCHARGE = New System.Windows.Forms.ComboBox()
        Me.PAN_NAME = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.PAN_GR0 = New System.Windows.Forms.Panel()
        Me.CHK_SOILR_ALL_STAGES = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.TXT_SOILR_SPACE = New System.Windows.Forms.TextBox()
        Me.BTN_SOILR_EDIT = New Elegant.Ui.Button()
        Me.PAN_GR4 = New System.Windows.Forms.Panel()
        Me.PAN_GR3 = New System.Windows.Forms.Panel()
        Me.PAN_GR2 = New System.Windows.Forms.Panel()
        Me.PAN_GR_1 = New System.Windows.Forms.Panel()
        Me.CHK_UseGeotextiles = New System.Windows.Forms.CheckBox()
        Me.PAN_STC_2 = New System.Windows.Forms.Panel()
        Me.BTN_SPC_EDIT = New Elegant.Ui.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.TXT_STC_SPACEH = New System.Windows.Forms.TextBox()
        Me.CHK_UseStoneColumns = New System.Windows.Forms.CheckBox()
        Me.PAN_STC_1 = New System.Windows.Forms.Panel()
        Me.PAN_WALL = New System.Windows.Forms.Panel()
        Me.PAN_Wall_1 = New System.Windows.Forms.Panel()
        Me.PAN_Wall_Stick = New System.Windows.Forms.Panel()
        Me.PAN_WALL_5 = New System.Windows.Forms.Panel()
        Me.PAN_STICKUP = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.TXT_Stickup = New System.Windows.Forms.TextBox()
        Me.CHK_SpecifyStickUpEL = New System.Windows.Forms.CheckBox()
        Me.PAN_WALL3 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BTN_EDIT_WALL = New Elegant.Ui.Button()
        Me.CBX_WallSection = New System.Windows.Forms.ComboBox()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_EmbedBelow = New System.Windows.Forms.TextBox()
        Me.CHK_UseWall = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_SOIL_TYPE = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_SLOPE_R_H = New System.Windows.Forms.TextBox()
        Me.TXT_SLOPE_R_V = New System.Windows.Forms.TextBox()
        Me.TXT_SLOPE_L_H = New System.Windows.Forms.TextBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_Width = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_SLOPE_L_V = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_EL = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.GRB_EMBANKMENT.SuspendLayout()
        Me.PAN_SURCHARGE.SuspendLayout()
        Me.PAN_SUR2.SuspendLayout()
        Me.PAN_SUR4.SuspendLayout()
        Me.PAN_SUR3.SuspendLayout()
        Me.PAN_NAME.SuspendLayout()
        Me.PAN_GR0.SuspendLayout()
        Me.PAN_STC_2.SuspendLayout()
        Me.PAN_WALL.SuspendLayout()
        Me.PAN_WALL_5.SuspendLayout()
        Me.PAN_STICKUP.SuspendLayout()
        Me.PAN_WALL3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 447)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(743, 22)
        Me.Panel1.TabIndex = 4
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "33946cc1-2a6d-4409-ad2d-18bd5192398c"
        Me.BTNOk.Location = New System.Drawing.Point(570, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 22)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(645, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(23, 22)
        Me.Panel2.TabIndex = 41
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "94c3ad13-c6a0-4556-b1cc-486cb1d4d511"
        Me.BTNCancel.Location = New System.Drawing.Point(668, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 22)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB_EMBANKMENT
        '
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_SURCHARGE)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_NAME)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_GR0)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_GR4)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_GR3)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_GR2)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_GR_1)
        Me.GRB_EMBANKMENT.Controls.Add(Me.CHK_UseGeotextiles)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_STC_2)
        Me.GRB_EMBANKMENT.Controls.Add(Me.CHK_UseStoneColumns)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_STC_1)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_WALL)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_WALL_5)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PAN_WALL3)
        Me.GRB_EMBANKMENT.Controls.Add(Me.CHK_UseWall)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label8)
        Me.GRB_EMBANKMENT.Controls.Add(Me.CBX_SOIL_TYPE)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label5)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label1)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TXT_SLOPE_R_H)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TXT_SLOPE_R_V)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TXT_SLOPE_L_H)
        Me.GRB_EMBANKMENT.Controls.Add(Me.LAB_L3)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TXT_Width)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label7)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label4)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TXT_SLOPE_L_V)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label3)
        Me.GRB_EMBANKMENT.Controls.Add(Me.LAB_L2)
        Me.GRB_EMBANKMENT.Controls.Add(Me.TXT_EL)
        Me.GRB_EMBANKMENT.Controls.Add(Me.Label2)
        Me.GRB_EMBANKMENT.Controls.Add(Me.PictureBox1)
        Me.GRB_EMBANKMENT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_EMBANKMENT.Location = New System.Drawing.Point(0, 0)
        Me.GRB_EMBANKMENT.Name = "GRB_EMBANKMENT"
        Me.GRB_EMBANKMENT.Size = New System.Drawing.Size(743, 447)
        Me.GRB_EMBANKMENT.TabIndex = 49
        Me.GRB_EMBANKMENT.TabStop = False
        Me.GRB_EMBANKMENT.Text = "Embankment Information"
        '
        'PAN_SURCHARGE
        '
        Me.PAN_SURCHARGE.Controls.Add(Me.PAN_SUR2)
        Me.PAN_SURCHARGE.Controls.Add(Me.CBX_SURCHARGE)
        Me.PAN_SURCHARGE.Location = New System.Drawing.Point(7, 79)
        Me.PAN_SURCHARGE.Name = "PAN_SURCHARGE"
        Me.PAN_SURCHARGE.Size = New System.Drawing.Size(384, 45)
        Me.PAN_SURCHARGE.TabIndex = 43
        '
        'PAN_SUR2
        '
        Me.PAN_SUR2.Controls.Add(Me.PAN_SUR4)
        Me.PAN_SUR2.Controls.Add(Me.PAN_SUR3)
        Me.PAN_SUR2.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_SUR2.Location = New System.Drawing.Point(246, 0)
        Me.PAN_SUR2.Name = "PAN_SUR2"
        Me.PAN_SUR2.Size = New System.Drawing.Size(138, 45)
        Me.PAN_SUR2.TabIndex = 1
        '
        'PAN_SUR4
        '
        Me.PAN_SUR4.Controls.Add(Me.Label14)
        Me.PAN_SUR4.Controls.Add(Me.TXT_Tracks)
        Me.PAN_SUR4.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SUR4.Location = New System.Drawing.Point(0, 24)
        Me.PAN_SUR4.Name = "PAN_SUR4"
        Me.PAN_SUR4.Size = New System.Drawing.Size(138, 21)
        Me.PAN_SUR4.TabIndex = 19
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(79, 1)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 16)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "Tracks"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Tracks
        '
        Me.TXT_Tracks.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Tracks.Dock = System.Windows.Forms.DockStyle.Left
        Me.TXT_Tracks.Location = New System.Drawing.Point(0, 0)
        Me.TXT_Tracks.Name = "TXT_Tracks"
        Me.TXT_Tracks.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Tracks.TabIndex = 19
        '
        'PAN_SUR3
        '
        Me.PAN_SUR3.Controls.Add(Me.TXT_QSUR)
        Me.PAN_SUR3.Controls.Add(Me.LAB_S1)
        Me.PAN_SUR3.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SUR3.Location = New System.Drawing.Point(0, 0)
        Me.PAN_SUR3.Name = "PAN_SUR3"
        Me.PAN_SUR3.Size = New System.Drawing.Size(138, 24)
        Me.PAN_SUR3.TabIndex = 18
        '
        'TXT_QSUR
        '
        Me.TXT_QSUR.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_QSUR.Dock = System.Windows.Forms.DockStyle.Left
        Me.TXT_QSUR.Location = New System.Drawing.Point(0, 0)
        Me.TXT_QSUR.Name = "TXT_QSUR"
        Me.TXT_QSUR.Size = New System.Drawing.Size(72, 20)
        Me.TXT_QSUR.TabIndex = 16
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(79, 3)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(47, 16)
        Me.LAB_S1.TabIndex = 17
        Me.LAB_S1.Text = "ksf"
        Me.LAB_S1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_SURCHARGE
        '
        Me.CBX_SURCHARGE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SURCHARGE.FormattingEnabled = True
        Me.CBX_SURCHARGE.Items.AddRange(New Object() {"No surcharge", "Strip load", "Train tracks"})
        Me.CBX_SURCHARGE.Location = New System.Drawing.Point(4, 3)
        Me.CBX_SURCHARGE.Name = "CBX_SURCHARGE"
        Me.CBX_SURCHARGE.Size = New System.Drawing.Size(213, 21)
        Me.CBX_SURCHARGE.TabIndex = 0
        '
        'PAN_NAME
        '
        Me.PAN_NAME.Controls.Add(Me.Label6)
        Me.PAN_NAME.Controls.Add(Me.TXT_Name)
        Me.PAN_NAME.Location = New System.Drawing.Point(88, 11)
        Me.PAN_NAME.Name = "PAN_NAME"
        Me.PAN_NAME.Size = New System.Drawing.Size(468, 20)
        Me.PAN_NAME.TabIndex = 42
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(-9, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(175, 16)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Template Name"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Name.Location = New System.Drawing.Point(166, 1)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(274, 20)
        Me.TXT_Name.TabIndex = 21
        '
        'PAN_GR0
        '
        Me.PAN_GR0.Controls.Add(Me.CHK_SOILR_ALL_STAGES)
        Me.PAN_GR0.Controls.Add(Me.Label13)
        Me.PAN_GR0.Controls.Add(Me.LAB_L7)
        Me.PAN_GR0.Controls.Add(Me.TXT_SOILR_SPACE)
        Me.PAN_GR0.Controls.Add(Me.BTN_SOILR_EDIT)
        Me.PAN_GR0.Location = New System.Drawing.Point(6, 142)
        Me.PAN_GR0.Name = "PAN_GR0"
        Me.PAN_GR0.Size = New System.Drawing.Size(235, 40)
        Me.PAN_GR0.TabIndex = 41
        Me.PAN_GR0.Visible = False
        '
        'CHK_SOILR_ALL_STAGES
        '
        Me.CHK_SOILR_ALL_STAGES.AutoSize = True
        Me.CHK_SOILR_ALL_STAGES.Location = New System.Drawing.Point(3, 23)
        Me.CHK_SOILR_ALL_STAGES.Name = "CHK_SOILR_ALL_STAGES"
        Me.CHK_SOILR_ALL_STAGES.Size = New System.Drawing.Size(102, 17)
        Me.CHK_SOILR_ALL_STAGES.TabIndex = 48
        Me.CHK_SOILR_ALL_STAGES.Text = "Model all stages"
        Me.CHK_SOILR_ALL_STAGES.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(-5, 4)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(68, 16)
        Me.Label13.TabIndex = 47
        Me.Label13.Text = "Spacing"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L7
        '
        Me.LAB_L7.Location = New System.Drawing.Point(115, 3)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L7.TabIndex = 46
        Me.LAB_L7.Text = "ksf"
        Me.LAB_L7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_SOILR_SPACE
        '
        Me.TXT_SOILR_SPACE.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SOILR_SPACE.Location = New System.Drawing.Point(63, 2)
        Me.TXT_SOILR_SPACE.Name = "TXT_SOILR_SPACE"
        Me.TXT_SOILR_SPACE.Size = New System.Drawing.Size(46, 20)
        Me.TXT_SOILR_SPACE.TabIndex = 45
        '
        'BTN_SOILR_EDIT
        '
        Me.BTN_SOILR_EDIT.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_SOILR_EDIT.Id = "a80f99d0-8173-4e12-ba50-2b0006258e4c"
        Me.BTN_SOILR_EDIT.Location = New System.Drawing.Point(147, 0)
        Me.BTN_SOILR_EDIT.Name = "BTN_SOILR_EDIT"
        Me.BTN_SOILR_EDIT.Size = New System.Drawing.Size(88, 40)
        Me.BTN_SOILR_EDIT.TabIndex = 44
        Me.BTN_SOILR_EDIT.Text = "Edit Reinforcement"
        Me.BTN_SOILR_EDIT.WordWrap = True
        '
        'PAN_GR4
        '
        Me.PAN_GR4.BackColor = System.Drawing.Color.Black
        Me.PAN_GR4.Location = New System.Drawing.Point(151, 247)
        Me.PAN_GR4.Name = "PAN_GR4"
        Me.PAN_GR4.Size = New System.Drawing.Size(333, 3)
        Me.PAN_GR4.TabIndex = 40
        Me.PAN_GR4.Visible = False
        '
        'PAN_GR3
        '
        Me.PAN_GR3.BackColor = System.Drawing.Color.Black
        Me.PAN_GR3.Location = New System.Drawing.Point(237, 200)
        Me.PAN_GR3.Name = "PAN_GR3"
        Me.PAN_GR3.Size = New System.Drawing.Size(195, 3)
        Me.PAN_GR3.TabIndex = 39
        Me.PAN_GR3.Visible = False
        '
        'PAN_GR2
        '
        Me.PAN_GR2.BackColor = System.Drawing.Color.Black
        Me.PAN_GR2.Location = New System.Drawing.Point(194, 224)
        Me.PAN_GR2.Name = "PAN_GR2"
        Me.PAN_GR2.Size = New System.Drawing.Size(263, 3)
        Me.PAN_GR2.TabIndex = 38
        Me.PAN_GR2.Visible = False
        '
        'PAN_GR_1
        '
        Me.PAN_GR_1.BackColor = System.Drawing.Color.Black
        Me.PAN_GR_1.Location = New System.Drawing.Point(122, 270)
        Me.PAN_GR_1.Name = "PAN_GR_1"
        Me.PAN_GR_1.Size = New System.Drawing.Size(393, 3)
        Me.PAN_GR_1.TabIndex = 37
        Me.PAN_GR_1.Visible = False
        '
        'CHK_UseGeotextiles
        '
        Me.CHK_UseGeotextiles.AutoSize = True
        Me.CHK_UseGeotextiles.Location = New System.Drawing.Point(7, 127)
        Me.CHK_UseGeotextiles.Name = "CHK_UseGeotextiles"
        Me.CHK_UseGeotextiles.Size = New System.Drawing.Size(133, 17)
        Me.CHK_UseGeotextiles.TabIndex = 36
        Me.CHK_UseGeotextiles.Text = "Use geo reinforcement"
        Me.CHK_UseGeotextiles.UseVisualStyleBackColor = True
        '
        'PAN_STC_2
        '
        Me.PAN_STC_2.Controls.Add(Me.BTN_SPC_EDIT)
        Me.PAN_STC_2.Controls.Add(Me.Label12)
        Me.PAN_STC_2.Controls.Add(Me.LAB_L8)
        Me.PAN_STC_2.Controls.Add(Me.TXT_STC_SPACEH)
        Me.PAN_STC_2.Location = New System.Drawing.Point(562, 299)
        Me.PAN_STC_2.Name = "PAN_STC_2"
        Me.PAN_STC_2.Size = New System.Drawing.Size(157, 137)
        Me.PAN_STC_2.TabIndex = 35
        Me.PAN_STC_2.Visible = False
        '
        'BTN_SPC_EDIT
        '
        Me.BTN_SPC_EDIT.Id = "8582a2c9-53a5-46d1-859e-c5eb0576889e"
        Me.BTN_SPC_EDIT.Location = New System.Drawing.Point(6, 26)
        Me.BTN_SPC_EDIT.Name = "BTN_SPC_EDIT"
        Me.BTN_SPC_EDIT.Size = New System.Drawing.Size(147, 22)
        Me.BTN_SPC_EDIT.TabIndex = 43
        Me.BTN_SPC_EDIT.Text = "Edit Stone Column Data"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(3, 5)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(68, 16)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "Spacing"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(123, 4)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L8.TabIndex = 25
        Me.LAB_L8.Text = "ksf"
        Me.LAB_L8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_STC_SPACEH
        '
        Me.TXT_STC_SPACEH.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_STC_SPACEH.Location = New System.Drawing.Point(71, 3)
        Me.TXT_STC_SPACEH.Name = "TXT_STC_SPACEH"
        Me.TXT_STC_SPACEH.Size = New System.Drawing.Size(46, 20)
        Me.TXT_STC_SPACEH.TabIndex = 24
        '
        'CHK_UseStoneColumns
        '
        Me.CHK_UseStoneColumns.AutoSize = True
        Me.CHK_UseStoneColumns.Location = New System.Drawing.Point(563, 276)
        Me.CHK_UseStoneColumns.Name = "CHK_UseStoneColumns"
        Me.CHK_UseStoneColumns.Size = New System.Drawing.Size(116, 17)
        Me.CHK_UseStoneColumns.TabIndex = 34
        Me.CHK_UseStoneColumns.Text = "Use stone columns"
        Me.CHK_UseStoneColumns.UseVisualStyleBackColor = True
        '
        'PAN_STC_1
        '
        Me.PAN_STC_1.BackColor = System.Drawing.Color.Transparent
        Me.PAN_STC_1.BackgroundImage = CType(resources.GetObject("PAN_STC_1.BackgroundImage"), System.Drawing.Image)
        Me.PAN_STC_1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PAN_STC_1.Location = New System.Drawing.Point(69, 276)
        Me.PAN_STC_1.Name = "PAN_STC_1"
        Me.PAN_STC_1.Size = New System.Drawing.Size(481, 161)
        Me.PAN_STC_1.TabIndex = 33
        Me.PAN_STC_1.Visible = False
        '
        'PAN_WALL
        '
        Me.PAN_WALL.Controls.Add(Me.PAN_Wall_1)
        Me.PAN_WALL.Controls.Add(Me.PAN_Wall_Stick)
        Me.PAN_WALL.Location = New System.Drawing.Point(332, 161)
        Me.PAN_WALL.Name = "PAN_WALL"
        Me.PAN_WALL.Size = New System.Drawing.Size(16, 192)
        Me.PAN_WALL.TabIndex = 32
        Me.PAN_WALL.Visible = False
        '
        'PAN_Wall_1
        '
        Me.PAN_Wall_1.BackColor = System.Drawing.Color.Silver
        Me.PAN_Wall_1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Wall_1.Location = New System.Drawing.Point(0, 30)
        Me.PAN_Wall_1.Name = "PAN_Wall_1"
        Me.PAN_Wall_1.Size = New System.Drawing.Size(16, 162)
        Me.PAN_Wall_1.TabIndex = 27
        '
        'PAN_Wall_Stick
        '
        Me.PAN_Wall_Stick.BackColor = System.Drawing.Color.Silver
        Me.PAN_Wall_Stick.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_Wall_Stick.Location = New System.Drawing.Point(0, 0)
        Me.PAN_Wall_Stick.Name = "PAN_Wall_Stick"
        Me.PAN_Wall_Stick.Size = New System.Drawing.Size(16, 192)
        Me.PAN_Wall_Stick.TabIndex = 29
        Me.PAN_Wall_Stick.Visible = False
        '
        'PAN_WALL_5
        '
        Me.PAN_WALL_5.Controls.Add(Me.PAN_STICKUP)
        Me.PAN_WALL_5.Controls.Add(Me.CHK_SpecifyStickUpEL)
        Me.PAN_WALL_5.Location = New System.Drawing.Point(354, 157)
        Me.PAN_WALL_5.Name = "PAN_WALL_5"
        Me.PAN_WALL_5.Size = New System.Drawing.Size(289, 26)
        Me.PAN_WALL_5.TabIndex = 31
        Me.PAN_WALL_5.Visible = False
        '
        'PAN_STICKUP
        '
        Me.PAN_STICKUP.Controls.Add(Me.Label11)
        Me.PAN_STICKUP.Controls.Add(Me.LAB_L6)
        Me.PAN_STICKUP.Controls.Add(Me.TXT_Stickup)
        Me.PAN_STICKUP.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_STICKUP.Location = New System.Drawing.Point(128, 0)
        Me.PAN_STICKUP.Name = "PAN_STICKUP"
        Me.PAN_STICKUP.Size = New System.Drawing.Size(161, 26)
        Me.PAN_STICKUP.TabIndex = 31
        Me.PAN_STICKUP.Visible = False
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(3, 5)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(44, 16)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "El."
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(123, 4)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L6.TabIndex = 22
        Me.LAB_L6.Text = "ksf"
        Me.LAB_L6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Stickup
        '
        Me.TXT_Stickup.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Stickup.Location = New System.Drawing.Point(49, 3)
        Me.TXT_Stickup.Name = "TXT_Stickup"
        Me.TXT_Stickup.Size = New System.Drawing.Size(68, 20)
        Me.TXT_Stickup.TabIndex = 20
        '
        'CHK_SpecifyStickUpEL
        '
        Me.CHK_SpecifyStickUpEL.AutoSize = True
        Me.CHK_SpecifyStickUpEL.Location = New System.Drawing.Point(2, 2)
        Me.CHK_SpecifyStickUpEL.Name = "CHK_SpecifyStickUpEL"
        Me.CHK_SpecifyStickUpEL.Size = New System.Drawing.Size(109, 17)
        Me.CHK_SpecifyStickUpEL.TabIndex = 30
        Me.CHK_SpecifyStickUpEL.Text = "Stickup Elevation"
        Me.CHK_SpecifyStickUpEL.UseVisualStyleBackColor = True
        '
        'PAN_WALL3
        '
        Me.PAN_WALL3.BackColor = System.Drawing.Color.Transparent
        Me.PAN_WALL3.Controls.Add(Me.Label10)
        Me.PAN_WALL3.Controls.Add(Me.BTN_EDIT_WALL)
        Me.PAN_WALL3.Controls.Add(Me.CBX_WallSection)
        Me.PAN_WALL3.Controls.Add(Me.LAB_L4)
        Me.PAN_WALL3.Controls.Add(Me.Label9)
        Me.PAN_WALL3.Controls.Add(Me.TXT_EmbedBelow)
        Me.PAN_WALL3.Location = New System.Drawing.Point(394, 86)
        Me.PAN_WALL3.Name = "PAN_WALL3"
        Me.PAN_WALL3.Size = New System.Drawing.Size(346, 54)
        Me.PAN_WALL3.TabIndex = 28
        Me.PAN_WALL3.Visible = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Location = New System.Drawing.Point(3, 6)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(103, 16)
        Me.Label10.TabIndex = 43
        Me.Label10.Text = "Wall section"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_EDIT_WALL
        '
        Me.BTN_EDIT_WALL.Id = "9533de7e-cc1e-45d1-90bd-ee4ebcc0a9b5"
        Me.BTN_EDIT_WALL.Location = New System.Drawing.Point(251, 2)
        Me.BTN_EDIT_WALL.Name = "BTN_EDIT_WALL"
        Me.BTN_EDIT_WALL.Size = New System.Drawing.Size(64, 22)
        Me.BTN_EDIT_WALL.TabIndex = 42
        Me.BTN_EDIT_WALL.Text = "Edit/Add"
        '
        'CBX_WallSection
        '
        Me.CBX_WallSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WallSection.FormattingEnabled = True
        Me.CBX_WallSection.Location = New System.Drawing.Point(107, 3)
        Me.CBX_WallSection.Name = "CBX_WallSection"
        Me.CBX_WallSection.Size = New System.Drawing.Size(141, 21)
        Me.CBX_WallSection.TabIndex = 24
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(253, 33)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L4.TabIndex = 21
        Me.LAB_L4.Text = "ksf"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(32, 31)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(146, 16)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Wall Embedment Below Base"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_EmbedBelow
        '
        Me.TXT_EmbedBelow.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_EmbedBelow.Location = New System.Drawing.Point(181, 30)
        Me.TXT_EmbedBelow.Name = "TXT_EmbedBelow"
        Me.TXT_EmbedBelow.Size = New System.Drawing.Size(68, 20)
        Me.TXT_EmbedBelow.TabIndex = 19
        '
        'CHK_UseWall
        '
        Me.CHK_UseWall.AutoSize = True
        Me.CHK_UseWall.Location = New System.Drawing.Point(354, 251)
        Me.CHK_UseWall.Name = "CHK_UseWall"
        Me.CHK_UseWall.Size = New System.Drawing.Size(66, 17)
        Me.CHK_UseWall.TabIndex = 26
        Me.CHK_UseWall.Text = "Use wall"
        Me.CHK_UseWall.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(191, 230)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(124, 16)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Embankment soil type"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SOIL_TYPE
        '
        Me.CBX_SOIL_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SOIL_TYPE.FormattingEnabled = True
        Me.CBX_SOIL_TYPE.Location = New System.Drawing.Point(190, 249)
        Me.CBX_SOIL_TYPE.Name = "CBX_SOIL_TYPE"
        Me.CBX_SOIL_TYPE.Size = New System.Drawing.Size(127, 21)
        Me.CBX_SOIL_TYPE.TabIndex = 23
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(605, 236)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(52, 16)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Vertical"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(529, 191)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 16)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Horizontal"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_SLOPE_R_H
        '
        Me.TXT_SLOPE_R_H.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SLOPE_R_H.Location = New System.Drawing.Point(458, 189)
        Me.TXT_SLOPE_R_H.Name = "TXT_SLOPE_R_H"
        Me.TXT_SLOPE_R_H.Size = New System.Drawing.Size(68, 20)
        Me.TXT_SLOPE_R_H.TabIndex = 18
        '
        'TXT_SLOPE_R_V
        '
        Me.TXT_SLOPE_R_V.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SLOPE_R_V.Location = New System.Drawing.Point(531, 233)
        Me.TXT_SLOPE_R_V.Name = "TXT_SLOPE_R_V"
        Me.TXT_SLOPE_R_V.Size = New System.Drawing.Size(72, 20)
        Me.TXT_SLOPE_R_V.TabIndex = 17
        '
        'TXT_SLOPE_L_H
        '
        Me.TXT_SLOPE_L_H.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SLOPE_L_H.Location = New System.Drawing.Point(159, 186)
        Me.TXT_SLOPE_L_H.Name = "TXT_SLOPE_L_H"
        Me.TXT_SLOPE_L_H.Size = New System.Drawing.Size(53, 20)
        Me.TXT_SLOPE_L_H.TabIndex = 16
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(331, 59)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L3.TabIndex = 15
        Me.LAB_L3.Text = "ksf"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Width
        '
        Me.TXT_Width.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Width.Location = New System.Drawing.Point(253, 57)
        Me.TXT_Width.Name = "TXT_Width"
        Me.TXT_Width.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Width.TabIndex = 13
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(-3, 59)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(256, 16)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Embankment width at roadway"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(66, 188)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(91, 16)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Horizontal"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SLOPE_L_V
        '
        Me.TXT_SLOPE_L_V.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_SLOPE_L_V.Location = New System.Drawing.Point(89, 216)
        Me.TXT_SLOPE_L_V.Name = "TXT_SLOPE_L_V"
        Me.TXT_SLOPE_L_V.Size = New System.Drawing.Size(61, 20)
        Me.TXT_SLOPE_L_V.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(-2, 217)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(87, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Vertical"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(331, 38)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(30, 16)
        Me.LAB_L2.TabIndex = 6
        Me.LAB_L2.Text = "ksf"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EL
        '
        Me.TXT_EL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_EL.Location = New System.Drawing.Point(253, 34)
        Me.TXT_EL.Name = "TXT_EL"
        Me.TXT_EL.Size = New System.Drawing.Size(72, 20)
        Me.TXT_EL.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(78, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(175, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Top (roadway) elevation"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(46, 127)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(501, 212)
        Me.PictureBox1.TabIndex = 25
        Me.PictureBox1.TabStop = False
        '
        'FRM_EmbankmentTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(743, 469)
        Me.Controls.Add(Me.GRB_EMBANKMENT)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_EmbankmentTemplate"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Template for generating Embankments and Earth Dams"
        Me.Panel1.ResumeLayout(False)
        Me.GRB_EMBANKMENT.ResumeLayout(False)
        Me.GRB_EMBANKMENT.PerformLayout()
        Me.PAN_SURCHARGE.ResumeLayout(False)
        Me.PAN_SUR2.ResumeLayout(False)
        Me.PAN_SUR4.ResumeLayout(False)
        Me.PAN_SUR4.PerformLayout()
        Me.PAN_SUR3.ResumeLayout(False)
        Me.PAN_SUR3.PerformLayout()
        Me.PAN_NAME.ResumeLayout(False)
        Me.PAN_NAME.PerformLayout()
        Me.PAN_GR0.ResumeLayout(False)
        Me.PAN_GR0.PerformLayout()
        Me.PAN_STC_2.ResumeLayout(False)
        Me.PAN_STC_2.PerformLayout()
        Me.PAN_WALL.ResumeLayout(False)
        Me.PAN_WALL_5.ResumeLayout(False)
        Me.PAN_WALL_5.PerformLayout()
        Me.PAN_STICKUP.ResumeLayout(False)
        Me.PAN_STICKUP.PerformLayout()
        Me.PAN_WALL3.ResumeLayout(False)
        Me.PAN_WALL3.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB_EMBANKMENT As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_SLOPE_R_H As System.Windows.Forms.TextBox
    Friend WithEvents TXT_SLOPE_R_V As System.Windows.Forms.TextBox
    Friend WithEvents TXT_SLOPE_L_H As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Width As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_SLOPE_L_V As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents TXT_EL As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents CBX_SOIL_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PAN_WALL3 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_EmbedBelow As System.Windows.Forms.TextBox
    Friend WithEvents PAN_Wall_1 As System.Windows.Forms.Panel
    Friend WithEvents CHK_UseWall As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_WALL As System.Windows.Forms.Panel
    Friend WithEvents PAN_Wall_Stick As System.Windows.Forms.Panel
    Friend WithEvents PAN_WALL_5 As System.Windows.Forms.Panel
    Friend WithEvents PAN_STICKUP As System.Windows.Forms.Panel
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents TXT_Stickup As System.Windows.Forms.TextBox
    Friend WithEvents CHK_SpecifyStickUpEL As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_WallSection As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents BTN_EDIT_WALL As Elegant.Ui.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents PAN_STC_2 As System.Windows.Forms.Panel
    Friend WithEvents CHK_UseStoneColumns As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_STC_1 As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LAB_L8 As System.Windows.Forms.Label
    Friend WithEvents TXT_STC_SPACEH As System.Windows.Forms.TextBox
    Friend WithEvents BTN_SPC_EDIT As Elegant.Ui.Button
    Friend WithEvents PAN_GR_1 As System.Windows.Forms.Panel
    Friend WithEvents CHK_UseGeotextiles As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_GR0 As System.Windows.Forms.Panel
    Friend WithEvents BTN_SOILR_EDIT As Elegant.Ui.Button
    Friend WithEvents PAN_GR4 As System.Windows.Forms.Panel
    Friend WithEvents PAN_GR3 As System.Windows.Forms.Panel
    Friend WithEvents PAN_GR2 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LAB_L7 As System.Windows.Forms.Label
    Friend WithEvents TXT_SOILR_SPACE As System.Windows.Forms.TextBox
    Friend WithEvents CHK_SOILR_ALL_STAGES As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_NAME As System.Windows.Forms.Panel
    Friend WithEvents PAN_SURCHARGE As System.Windows.Forms.Panel
    Friend WithEvents PAN_SUR2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_SUR4 As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_Tracks As System.Windows.Forms.TextBox
    Friend WithEvents PAN_SUR3 As System.Windows.Forms.Panel
    Friend WithEvents TXT_QSUR As System.Windows.Forms.TextBox
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents CBX_SURCHARGE As System.Windows.Forms.ComboBox
End Class
End Namespace
