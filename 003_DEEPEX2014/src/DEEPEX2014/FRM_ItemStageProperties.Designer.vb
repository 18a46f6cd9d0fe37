Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ItemStageProperties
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
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.BTN_DELETE = New Elegant.Ui.Button()
        Me.GRB = New System.Windows.Forms.GroupBox()
        Me.PAN_FACE_PRESS = New System.Windows.Forms.Panel()
        Me.PAN_PRESS_Face = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LAB_G2 = New System.Windows.Forms.Label()
        Me.TXT_FacePressure_inc = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LAB_S3 = New System.Windows.Forms.Label()
        Me.TXT_FacePressure = New System.Windows.Forms.TextBox()
        Me.CHK_FacePressure = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PAN_VOL_FACE_LOSS = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_faceVolLoss = New System.Windows.Forms.TextBox()
        Me.CHK_UseFaceSoilLoss = New System.Windows.Forms.CheckBox()
        Me.PAN_RADIAL_PRESS = New System.Windows.Forms.Panel()
        Me.PAN_PRESS = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_G1 = New System.Windows.Forms.Label()
        Me.TXT_InternalPressure_inc = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.TXT_InternalPressure = New System.Windows.Forms.TextBox()
        Me.CHK_InternalPressure = New System.Windows.Forms.CheckBox()
        Me.PAN_DRAWDOWNP = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_DrawDownPercent = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBX_DrainageMode = New System.Windows.Forms.ComboBox()
        Me.PAN_Permeability = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_Kx = New System.Windows.Forms.Label()
        Me.TXT_Permeability = New System.Windows.Forms.TextBox()
        Me.CHK_Permeability = New System.Windows.Forms.CheckBox()
        Me.PAN_TIME = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_time = New System.Windows.Forms.TextBox()
        Me.CHK_HasConsolidationTime = New System.Windows.Forms.CheckBox()
        Me.CBX_StageActivation = New System.Windows.Forms.ComboBox()
        Me.PAN_VOL_LOSS = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_VolLoss_start = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_VolLoss = New System.Windows.Forms.TextBox()
        Me.CHK_UseSoilLoss = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_Stage = New System.Windows.Forms.ComboBox()
        Me.PNL_GEN_RLOSS = New System.Windows.Forms.Panel()
        Me.PNL_GEN_FLOSS = New System.Windows.Forms.Panel()
        Me.PNL_GEN_CONS = New System.Windows.Forms.Panel()
        Me.PNL_GEN_PERM = New System.Windows.Forms.Panel()
        Me.PNL_GEN_DRAIN = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB.SuspendLayout()
        Me.PAN_FACE_PRESS.SuspendLayout()
        Me.PAN_PRESS_Face.SuspendLayout()
        Me.PAN_VOL_FACE_LOSS.SuspendLayout()
        Me.PAN_RADIAL_PRESS.SuspendLayout()
        Me.PAN_PRESS.SuspendLayout()
        Me.PAN_DRAWDOWNP.SuspendLayout()
        Me.PAN_Permeability.SuspendLayout()
        Me.PAN_TIME.SuspendLayout()
        Me.PAN_VOL_LOSS.SuspendLayout()
        Me.PNL_GEN_RLOSS.SuspendLayout()
        Me.PNL_GEN_FLOSS.SuspendLayout()
        Me.PNL_GEN_CONS.SuspendLayout()
        Me.PNL_GEN_PERM.SuspendLayout()
        Me.PNL_GEN_DRAIN.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 742)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(568, 34)
        Me.Panel3.TabIndex = 85
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "0e636534-80ac-4861-9eb4-8945241f9260"
        Me.BTNOk.Location = New System.Drawing.Point(399, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(474, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "b5ee9a58-6f2f-40ee-a48f-6638f09de196"
        Me.BTNCancel.Location = New System.Drawing.Point(493, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LST)
        Me.GroupBox1.Controls.Add(Me.BTN_ADD)
        Me.GroupBox1.Controls.Add(Me.BTN_DELETE)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(160, 742)
        Me.GroupBox1.TabIndex = 86
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Stages"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(154, 655)
        Me.LST.TabIndex = 71
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD.Id = "36318cb2-5fed-41bd-b78f-3aa0c17b4d96"
        Me.BTN_ADD.Location = New System.Drawing.Point(3, 671)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(154, 34)
        Me.BTN_ADD.TabIndex = 70
        Me.BTN_ADD.Text = "Add"
        '
        'BTN_DELETE
        '
        Me.BTN_DELETE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DELETE.Id = "776a3507-495e-4ad2-9043-70c65ed6b179"
        Me.BTN_DELETE.Location = New System.Drawing.Point(3, 705)
        Me.BTN_DELETE.Name = "BTN_DELETE"
        Me.BTN_DELETE.Size = New System.Drawing.Size(154, 34)
        Me.BTN_DELETE.TabIndex = 69
        Me.BTN_DELETE.Text = "Delete"
        '
        'GRB
        '
        Me.GRB.Controls.Add(Me.FlowLayoutPanel1)
        Me.GRB.Controls.Add(Me.Label8)
        Me.GRB.Controls.Add(Me.CBX_Stage)
        Me.GRB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB.Enabled = False
        Me.GRB.Location = New System.Drawing.Point(160, 0)
        Me.GRB.Name = "GRB"
        Me.GRB.Size = New System.Drawing.Size(408, 742)
        Me.GRB.TabIndex = 87
        Me.GRB.TabStop = False
        Me.GRB.Text = "Stage Properties"
        '
        'PAN_FACE_PRESS
        '
        Me.PAN_FACE_PRESS.Controls.Add(Me.PAN_PRESS_Face)
        Me.PAN_FACE_PRESS.Controls.Add(Me.CHK_FacePressure)
        Me.PAN_FACE_PRESS.Location = New System.Drawing.Point(3, 580)
        Me.PAN_FACE_PRESS.Name = "PAN_FACE_PRESS"
        Me.PAN_FACE_PRESS.Size = New System.Drawing.Size(365, 92)
        Me.PAN_FACE_PRESS.TabIndex = 94
        '
        'PAN_PRESS_Face
        '
        Me.PAN_PRESS_Face.Controls.Add(Me.Label16)
        Me.PAN_PRESS_Face.Controls.Add(Me.LAB_G2)
        Me.PAN_PRESS_Face.Controls.Add(Me.TXT_FacePressure_inc)
        Me.PAN_PRESS_Face.Controls.Add(Me.Label20)
        Me.PAN_PRESS_Face.Controls.Add(Me.LAB_S3)
        Me.PAN_PRESS_Face.Controls.Add(Me.TXT_FacePressure)
        Me.PAN_PRESS_Face.Location = New System.Drawing.Point(11, 26)
        Me.PAN_PRESS_Face.Name = "PAN_PRESS_Face"
        Me.PAN_PRESS_Face.Size = New System.Drawing.Size(345, 63)
        Me.PAN_PRESS_Face.TabIndex = 88
        Me.PAN_PRESS_Face.Visible = False
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(3, 33)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(107, 30)
        Me.Label16.TabIndex = 81
        Me.Label16.Text = "Pressure increase"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_G2
        '
        Me.LAB_G2.AutoSize = True
        Me.LAB_G2.Location = New System.Drawing.Point(210, 42)
        Me.LAB_G2.Name = "LAB_G2"
        Me.LAB_G2.Size = New System.Drawing.Size(31, 13)
        Me.LAB_G2.TabIndex = 80
        Me.LAB_G2.Text = "Days"
        '
        'TXT_FacePressure_inc
        '
        Me.TXT_FacePressure_inc.Location = New System.Drawing.Point(112, 39)
        Me.TXT_FacePressure_inc.Name = "TXT_FacePressure_inc"
        Me.TXT_FacePressure_inc.Size = New System.Drawing.Size(94, 20)
        Me.TXT_FacePressure_inc.TabIndex = 79
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(3, 6)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(107, 30)
        Me.Label20.TabIndex = 78
        Me.Label20.Text = "Face pressure"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S3
        '
        Me.LAB_S3.AutoSize = True
        Me.LAB_S3.Location = New System.Drawing.Point(210, 15)
        Me.LAB_S3.Name = "LAB_S3"
        Me.LAB_S3.Size = New System.Drawing.Size(31, 13)
        Me.LAB_S3.TabIndex = 77
        Me.LAB_S3.Text = "Days"
        '
        'TXT_FacePressure
        '
        Me.TXT_FacePressure.Location = New System.Drawing.Point(112, 12)
        Me.TXT_FacePressure.Name = "TXT_FacePressure"
        Me.TXT_FacePressure.Size = New System.Drawing.Size(94, 20)
        Me.TXT_FacePressure.TabIndex = 76
        '
        'CHK_FacePressure
        '
        Me.CHK_FacePressure.AutoSize = True
        Me.CHK_FacePressure.Location = New System.Drawing.Point(18, 5)
        Me.CHK_FacePressure.Name = "CHK_FacePressure"
        Me.CHK_FacePressure.Size = New System.Drawing.Size(128, 17)
        Me.CHK_FacePressure.TabIndex = 87
        Me.CHK_FacePressure.Text = "Specify face pressure"
        Me.CHK_FacePressure.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(5, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 34)
        Me.Label4.TabIndex = 93
        Me.Label4.Text = "From this stage set soil excavation  activation:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_VOL_FACE_LOSS
        '
        Me.PAN_VOL_FACE_LOSS.Controls.Add(Me.Label17)
        Me.PAN_VOL_FACE_LOSS.Controls.Add(Me.Label18)
        Me.PAN_VOL_FACE_LOSS.Controls.Add(Me.TXT_faceVolLoss)
        Me.PAN_VOL_FACE_LOSS.Location = New System.Drawing.Point(7, 24)
        Me.PAN_VOL_FACE_LOSS.Name = "PAN_VOL_FACE_LOSS"
        Me.PAN_VOL_FACE_LOSS.Size = New System.Drawing.Size(345, 30)
        Me.PAN_VOL_FACE_LOSS.TabIndex = 91
        Me.PAN_VOL_FACE_LOSS.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(312, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(15, 13)
        Me.Label17.TabIndex = 75
        Me.Label17.Text = "%"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(3, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(187, 13)
        Me.Label18.TabIndex = 74
        Me.Label18.Text = "δv face loss at segment End:"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_faceVolLoss
        '
        Me.TXT_faceVolLoss.Location = New System.Drawing.Point(214, 4)
        Me.TXT_faceVolLoss.Name = "TXT_faceVolLoss"
        Me.TXT_faceVolLoss.Size = New System.Drawing.Size(94, 20)
        Me.TXT_faceVolLoss.TabIndex = 73
        '
        'CHK_UseFaceSoilLoss
        '
        Me.CHK_UseFaceSoilLoss.AutoSize = True
        Me.CHK_UseFaceSoilLoss.Location = New System.Drawing.Point(95, 5)
        Me.CHK_UseFaceSoilLoss.Name = "CHK_UseFaceSoilLoss"
        Me.CHK_UseFaceSoilLoss.Size = New System.Drawing.Size(175, 17)
        Me.CHK_UseFaceSoilLoss.TabIndex = 90
        Me.CHK_UseFaceSoilLoss.Text = "Specify face volumetric soil loss"
        Me.CHK_UseFaceSoilLoss.UseVisualStyleBackColor = True
        '
        'PAN_RADIAL_PRESS
        '
        Me.PAN_RADIAL_PRESS.Controls.Add(Me.PAN_PRESS)
        Me.PAN_RADIAL_PRESS.Controls.Add(Me.CHK_InternalPressure)
        Me.PAN_RADIAL_PRESS.Location = New System.Drawing.Point(3, 482)
        Me.PAN_RADIAL_PRESS.Name = "PAN_RADIAL_PRESS"
        Me.PAN_RADIAL_PRESS.Size = New System.Drawing.Size(364, 92)
        Me.PAN_RADIAL_PRESS.TabIndex = 89
        '
        'PAN_PRESS
        '
        Me.PAN_PRESS.Controls.Add(Me.Label15)
        Me.PAN_PRESS.Controls.Add(Me.LAB_G1)
        Me.PAN_PRESS.Controls.Add(Me.TXT_InternalPressure_inc)
        Me.PAN_PRESS.Controls.Add(Me.Label12)
        Me.PAN_PRESS.Controls.Add(Me.LAB_S1)
        Me.PAN_PRESS.Controls.Add(Me.TXT_InternalPressure)
        Me.PAN_PRESS.Location = New System.Drawing.Point(10, 25)
        Me.PAN_PRESS.Name = "PAN_PRESS"
        Me.PAN_PRESS.Size = New System.Drawing.Size(345, 63)
        Me.PAN_PRESS.TabIndex = 88
        Me.PAN_PRESS.Visible = False
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(3, 33)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(107, 30)
        Me.Label15.TabIndex = 81
        Me.Label15.Text = "Pressure Increase"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_G1
        '
        Me.LAB_G1.AutoSize = True
        Me.LAB_G1.Location = New System.Drawing.Point(210, 42)
        Me.LAB_G1.Name = "LAB_G1"
        Me.LAB_G1.Size = New System.Drawing.Size(31, 13)
        Me.LAB_G1.TabIndex = 80
        Me.LAB_G1.Text = "Days"
        '
        'TXT_InternalPressure_inc
        '
        Me.TXT_InternalPressure_inc.Location = New System.Drawing.Point(112, 39)
        Me.TXT_InternalPressure_inc.Name = "TXT_InternalPressure_inc"
        Me.TXT_InternalPressure_inc.Size = New System.Drawing.Size(94, 20)
        Me.TXT_InternalPressure_inc.TabIndex = 79
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(3, 6)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(107, 30)
        Me.Label12.TabIndex = 78
        Me.Label12.Text = "Radial pressure"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S1
        '
        Me.LAB_S1.AutoSize = True
        Me.LAB_S1.Location = New System.Drawing.Point(210, 15)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(31, 13)
        Me.LAB_S1.TabIndex = 77
        Me.LAB_S1.Text = "Days"
        '
        'TXT_InternalPressure
        '
        Me.TXT_InternalPressure.Location = New System.Drawing.Point(112, 12)
        Me.TXT_InternalPressure.Name = "TXT_InternalPressure"
        Me.TXT_InternalPressure.Size = New System.Drawing.Size(94, 20)
        Me.TXT_InternalPressure.TabIndex = 76
        '
        'CHK_InternalPressure
        '
        Me.CHK_InternalPressure.AutoSize = True
        Me.CHK_InternalPressure.Location = New System.Drawing.Point(18, 5)
        Me.CHK_InternalPressure.Name = "CHK_InternalPressure"
        Me.CHK_InternalPressure.Size = New System.Drawing.Size(153, 17)
        Me.CHK_InternalPressure.TabIndex = 87
        Me.CHK_InternalPressure.Text = "Specify radial wall pressure"
        Me.CHK_InternalPressure.UseVisualStyleBackColor = True
        '
        'PAN_DRAWDOWNP
        '
        Me.PAN_DRAWDOWNP.Controls.Add(Me.Label10)
        Me.PAN_DRAWDOWNP.Controls.Add(Me.Label11)
        Me.PAN_DRAWDOWNP.Controls.Add(Me.TXT_DrawDownPercent)
        Me.PAN_DRAWDOWNP.Location = New System.Drawing.Point(23, 40)
        Me.PAN_DRAWDOWNP.Name = "PAN_DRAWDOWNP"
        Me.PAN_DRAWDOWNP.Size = New System.Drawing.Size(335, 45)
        Me.PAN_DRAWDOWNP.TabIndex = 86
        Me.PAN_DRAWDOWNP.Visible = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(251, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(15, 13)
        Me.Label10.TabIndex = 75
        Me.Label10.Text = "%"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(21, 9)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(119, 36)
        Me.Label11.TabIndex = 74
        Me.Label11.Text = "Drawdown Percentage"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DrawDownPercent
        '
        Me.TXT_DrawDownPercent.Location = New System.Drawing.Point(153, 18)
        Me.TXT_DrawDownPercent.Name = "TXT_DrawDownPercent"
        Me.TXT_DrawDownPercent.Size = New System.Drawing.Size(94, 20)
        Me.TXT_DrawDownPercent.TabIndex = 73
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(16, 5)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(107, 34)
        Me.Label9.TabIndex = 85
        Me.Label9.Text = "From this stage set drainage mode"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DrainageMode
        '
        Me.CBX_DrainageMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DrainageMode.FormattingEnabled = True
        Me.CBX_DrainageMode.Items.AddRange(New Object() {"Not defined, use default", "Tunnel is fully drained", "Tunnel is fully sealed"})
        Me.CBX_DrainageMode.Location = New System.Drawing.Point(126, 13)
        Me.CBX_DrainageMode.Name = "CBX_DrainageMode"
        Me.CBX_DrainageMode.Size = New System.Drawing.Size(233, 21)
        Me.CBX_DrainageMode.TabIndex = 84
        '
        'PAN_Permeability
        '
        Me.PAN_Permeability.Controls.Add(Me.Label7)
        Me.PAN_Permeability.Controls.Add(Me.LAB_Kx)
        Me.PAN_Permeability.Controls.Add(Me.TXT_Permeability)
        Me.PAN_Permeability.Location = New System.Drawing.Point(20, 26)
        Me.PAN_Permeability.Name = "PAN_Permeability"
        Me.PAN_Permeability.Size = New System.Drawing.Size(335, 36)
        Me.PAN_Permeability.TabIndex = 83
        Me.PAN_Permeability.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(107, 27)
        Me.Label7.TabIndex = 78
        Me.Label7.Text = "Permeability"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Kx
        '
        Me.LAB_Kx.AutoSize = True
        Me.LAB_Kx.Location = New System.Drawing.Point(219, 12)
        Me.LAB_Kx.Name = "LAB_Kx"
        Me.LAB_Kx.Size = New System.Drawing.Size(37, 13)
        Me.LAB_Kx.TabIndex = 77
        Me.LAB_Kx.Text = "m/sec"
        '
        'TXT_Permeability
        '
        Me.TXT_Permeability.Location = New System.Drawing.Point(121, 9)
        Me.TXT_Permeability.Name = "TXT_Permeability"
        Me.TXT_Permeability.Size = New System.Drawing.Size(94, 20)
        Me.TXT_Permeability.TabIndex = 76
        '
        'CHK_Permeability
        '
        Me.CHK_Permeability.AutoSize = True
        Me.CHK_Permeability.Location = New System.Drawing.Point(19, 6)
        Me.CHK_Permeability.Name = "CHK_Permeability"
        Me.CHK_Permeability.Size = New System.Drawing.Size(119, 17)
        Me.CHK_Permeability.TabIndex = 82
        Me.CHK_Permeability.Text = "Specify permeability"
        Me.CHK_Permeability.UseVisualStyleBackColor = True
        '
        'PAN_TIME
        '
        Me.PAN_TIME.Controls.Add(Me.Label6)
        Me.PAN_TIME.Controls.Add(Me.Label5)
        Me.PAN_TIME.Controls.Add(Me.TXT_time)
        Me.PAN_TIME.Location = New System.Drawing.Point(19, 31)
        Me.PAN_TIME.Name = "PAN_TIME"
        Me.PAN_TIME.Size = New System.Drawing.Size(333, 47)
        Me.PAN_TIME.TabIndex = 81
        Me.PAN_TIME.Visible = False
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(3, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(107, 30)
        Me.Label6.TabIndex = 78
        Me.Label6.Text = "Total consolidation time"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(210, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(31, 13)
        Me.Label5.TabIndex = 77
        Me.Label5.Text = "Days"
        '
        'TXT_time
        '
        Me.TXT_time.Location = New System.Drawing.Point(112, 13)
        Me.TXT_time.Name = "TXT_time"
        Me.TXT_time.Size = New System.Drawing.Size(94, 20)
        Me.TXT_time.TabIndex = 76
        '
        'CHK_HasConsolidationTime
        '
        Me.CHK_HasConsolidationTime.AutoSize = True
        Me.CHK_HasConsolidationTime.Location = New System.Drawing.Point(18, 9)
        Me.CHK_HasConsolidationTime.Name = "CHK_HasConsolidationTime"
        Me.CHK_HasConsolidationTime.Size = New System.Drawing.Size(171, 17)
        Me.CHK_HasConsolidationTime.TabIndex = 80
        Me.CHK_HasConsolidationTime.Text = "Specify total consolidation time"
        Me.CHK_HasConsolidationTime.UseVisualStyleBackColor = True
        '
        'CBX_StageActivation
        '
        Me.CBX_StageActivation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StageActivation.FormattingEnabled = True
        Me.CBX_StageActivation.Items.AddRange(New Object() {"Not defined, use default", "Item is inactive from this stage and on", "Item is active from this stage and on"})
        Me.CBX_StageActivation.Location = New System.Drawing.Point(138, 12)
        Me.CBX_StageActivation.Name = "CBX_StageActivation"
        Me.CBX_StageActivation.Size = New System.Drawing.Size(218, 21)
        Me.CBX_StageActivation.TabIndex = 77
        '
        'PAN_VOL_LOSS
        '
        Me.PAN_VOL_LOSS.Controls.Add(Me.Label13)
        Me.PAN_VOL_LOSS.Controls.Add(Me.Label14)
        Me.PAN_VOL_LOSS.Controls.Add(Me.TXT_VolLoss_start)
        Me.PAN_VOL_LOSS.Controls.Add(Me.Label2)
        Me.PAN_VOL_LOSS.Controls.Add(Me.Label1)
        Me.PAN_VOL_LOSS.Controls.Add(Me.TXT_VolLoss)
        Me.PAN_VOL_LOSS.Location = New System.Drawing.Point(4, 34)
        Me.PAN_VOL_LOSS.Name = "PAN_VOL_LOSS"
        Me.PAN_VOL_LOSS.Size = New System.Drawing.Size(345, 59)
        Me.PAN_VOL_LOSS.TabIndex = 76
        Me.PAN_VOL_LOSS.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(312, 37)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(15, 13)
        Me.Label13.TabIndex = 78
        Me.Label13.Text = "%"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(9, 33)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(184, 17)
        Me.Label14.TabIndex = 77
        Me.Label14.Text = "δv Volume loss at segment Start:"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VolLoss_start
        '
        Me.TXT_VolLoss_start.Location = New System.Drawing.Point(214, 33)
        Me.TXT_VolLoss_start.Name = "TXT_VolLoss_start"
        Me.TXT_VolLoss_start.Size = New System.Drawing.Size(94, 20)
        Me.TXT_VolLoss_start.TabIndex = 76
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(312, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 13)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = "%"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(187, 13)
        Me.Label1.TabIndex = 74
        Me.Label1.Text = "δv Volume loss at segment End:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VolLoss
        '
        Me.TXT_VolLoss.Location = New System.Drawing.Point(214, 7)
        Me.TXT_VolLoss.Name = "TXT_VolLoss"
        Me.TXT_VolLoss.Size = New System.Drawing.Size(94, 20)
        Me.TXT_VolLoss.TabIndex = 73
        '
        'CHK_UseSoilLoss
        '
        Me.CHK_UseSoilLoss.AutoSize = True
        Me.CHK_UseSoilLoss.Location = New System.Drawing.Point(18, 11)
        Me.CHK_UseSoilLoss.Name = "CHK_UseSoilLoss"
        Me.CHK_UseSoilLoss.Size = New System.Drawing.Size(179, 17)
        Me.CHK_UseSoilLoss.TabIndex = 72
        Me.CHK_UseSoilLoss.Text = "Specify radial volumetric soil loss"
        Me.CHK_UseSoilLoss.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(56, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 71
        Me.Label8.Text = "Stage Number"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Stage
        '
        Me.CBX_Stage.FormattingEnabled = True
        Me.CBX_Stage.Location = New System.Drawing.Point(138, 19)
        Me.CBX_Stage.Name = "CBX_Stage"
        Me.CBX_Stage.Size = New System.Drawing.Size(164, 21)
        Me.CBX_Stage.TabIndex = 0
        '
        'PNL_GEN_RLOSS
        '
        Me.PNL_GEN_RLOSS.Controls.Add(Me.PAN_VOL_LOSS)
        Me.PNL_GEN_RLOSS.Controls.Add(Me.CHK_UseSoilLoss)
        Me.PNL_GEN_RLOSS.Location = New System.Drawing.Point(3, 376)
        Me.PNL_GEN_RLOSS.Name = "PNL_GEN_RLOSS"
        Me.PNL_GEN_RLOSS.Size = New System.Drawing.Size(355, 100)
        Me.PNL_GEN_RLOSS.TabIndex = 95
        '
        'PNL_GEN_FLOSS
        '
        Me.PNL_GEN_FLOSS.Controls.Add(Me.CHK_UseFaceSoilLoss)
        Me.PNL_GEN_FLOSS.Controls.Add(Me.PAN_VOL_FACE_LOSS)
        Me.PNL_GEN_FLOSS.Location = New System.Drawing.Point(3, 313)
        Me.PNL_GEN_FLOSS.Name = "PNL_GEN_FLOSS"
        Me.PNL_GEN_FLOSS.Size = New System.Drawing.Size(361, 57)
        Me.PNL_GEN_FLOSS.TabIndex = 96
        '
        'PNL_GEN_CONS
        '
        Me.PNL_GEN_CONS.Controls.Add(Me.CHK_HasConsolidationTime)
        Me.PNL_GEN_CONS.Controls.Add(Me.PAN_TIME)
        Me.PNL_GEN_CONS.Location = New System.Drawing.Point(3, 224)
        Me.PNL_GEN_CONS.Name = "PNL_GEN_CONS"
        Me.PNL_GEN_CONS.Size = New System.Drawing.Size(361, 83)
        Me.PNL_GEN_CONS.TabIndex = 97
        '
        'PNL_GEN_PERM
        '
        Me.PNL_GEN_PERM.Controls.Add(Me.PAN_Permeability)
        Me.PNL_GEN_PERM.Controls.Add(Me.CHK_Permeability)
        Me.PNL_GEN_PERM.Location = New System.Drawing.Point(3, 153)
        Me.PNL_GEN_PERM.Name = "PNL_GEN_PERM"
        Me.PNL_GEN_PERM.Size = New System.Drawing.Size(364, 65)
        Me.PNL_GEN_PERM.TabIndex = 98
        '
        'PNL_GEN_DRAIN
        '
        Me.PNL_GEN_DRAIN.Controls.Add(Me.PAN_DRAWDOWNP)
        Me.PNL_GEN_DRAIN.Controls.Add(Me.Label9)
        Me.PNL_GEN_DRAIN.Controls.Add(Me.CBX_DrainageMode)
        Me.PNL_GEN_DRAIN.Location = New System.Drawing.Point(3, 56)
        Me.PNL_GEN_DRAIN.Name = "PNL_GEN_DRAIN"
        Me.PNL_GEN_DRAIN.Size = New System.Drawing.Size(364, 91)
        Me.PNL_GEN_DRAIN.TabIndex = 99
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CBX_StageActivation)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(365, 47)
        Me.Panel1.TabIndex = 100
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.FlowLayoutPanel1.Controls.Add(Me.PAN_FACE_PRESS)
        Me.FlowLayoutPanel1.Controls.Add(Me.PAN_RADIAL_PRESS)
        Me.FlowLayoutPanel1.Controls.Add(Me.PNL_GEN_RLOSS)
        Me.FlowLayoutPanel1.Controls.Add(Me.PNL_GEN_FLOSS)
        Me.FlowLayoutPanel1.Controls.Add(Me.PNL_GEN_CONS)
        Me.FlowLayoutPanel1.Controls.Add(Me.PNL_GEN_PERM)
        Me.FlowLayoutPanel1.Controls.Add(Me.PNL_GEN_DRAIN)
        Me.FlowLayoutPanel1.Controls.Add(Me.Panel1)
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.BottomUp
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(15, 46)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(371, 675)
        Me.FlowLayoutPanel1.TabIndex = 101
        Me.FlowLayoutPanel1.WrapContents = False
        '
        'FRM_ItemStageProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(568, 776)
        Me.Controls.Add(Me.GRB)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ItemStageProperties"
        Me.ShowIcon = False
        Me.Text = "Stage Properties"
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB.ResumeLayout(False)
        Me.GRB.PerformLayout()
        Me.PAN_FACE_PRESS.ResumeLayout(False)
        Me.PAN_FACE_PRESS.PerformLayout()
        Me.PAN_PRESS_Face.ResumeLayout(False)
        Me.PAN_PRESS_Face.PerformLayout()
        Me.PAN_VOL_FACE_LOSS.ResumeLayout(False)
        Me.PAN_VOL_FACE_LOSS.PerformLayout()
        Me.PAN_RADIAL_PRESS.ResumeLayout(False)
        Me.PAN_RADIAL_PRESS.PerformLayout()
        Me.PAN_PRESS.ResumeLayout(False)
        Me.PAN_PRESS.PerformLayout()
        Me.PAN_DRAWDOWNP.ResumeLayout(False)
        Me.PAN_DRAWDOWNP.PerformLayout()
        Me.PAN_Permeability.ResumeLayout(False)
        Me.PAN_Permeability.PerformLayout()
        Me.PAN_TIME.ResumeLayout(False)
        Me.PAN_TIME.PerformLayout()
        Me.PAN_VOL_LOSS.ResumeLayout(False)
        Me.PAN_VOL_LOSS.PerformLayout()
        Me.PNL_GEN_RLOSS.ResumeLayout(False)
        Me.PNL_GEN_RLOSS.PerformLayout()
        Me.PNL_GEN_FLOSS.ResumeLayout(False)
        Me.PNL_GEN_FLOSS.PerformLayout()
        Me.PNL_GEN_CONS.ResumeLayout(False)
        Me.PNL_GEN_CONS.PerformLayout()
        Me.PNL_GEN_PERM.ResumeLayout(False)
        Me.PNL_GEN_PERM.PerformLayout()
        Me.PNL_GEN_DRAIN.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Dim WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Dim WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Dim WithEvents BTN_ADD As Elegant.Ui.Button
    Dim WithEvents BTN_DELETE As Elegant.Ui.Button
    Friend WithEvents GRB As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Stage As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_UseSoilLoss As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents PAN_VOL_LOSS As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_VolLoss As System.Windows.Forms.TextBox
    Friend WithEvents CBX_StageActivation As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_TIME As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_time As System.Windows.Forms.TextBox
    Friend WithEvents CHK_HasConsolidationTime As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_Permeability As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LAB_Kx As System.Windows.Forms.Label
    Friend WithEvents TXT_Permeability As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Permeability As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_DRAWDOWNP As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_DrawDownPercent As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CBX_DrainageMode As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_PRESS As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents TXT_InternalPressure As System.Windows.Forms.TextBox
    Friend WithEvents CHK_InternalPressure As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_RADIAL_PRESS As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_VolLoss_start As System.Windows.Forms.TextBox
    Friend WithEvents PAN_VOL_FACE_LOSS As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_faceVolLoss As System.Windows.Forms.TextBox
    Friend WithEvents CHK_UseFaceSoilLoss As System.Windows.Forms.CheckBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LAB_G1 As System.Windows.Forms.Label
    Friend WithEvents TXT_InternalPressure_inc As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PAN_FACE_PRESS As System.Windows.Forms.Panel
    Friend WithEvents PAN_PRESS_Face As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LAB_G2 As System.Windows.Forms.Label
    Friend WithEvents TXT_FacePressure_inc As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents LAB_S3 As System.Windows.Forms.Label
    Friend WithEvents TXT_FacePressure As System.Windows.Forms.TextBox
    Friend WithEvents CHK_FacePressure As System.Windows.Forms.CheckBox
    Friend WithEvents PNL_GEN_DRAIN As System.Windows.Forms.Panel
    Friend WithEvents PNL_GEN_PERM As System.Windows.Forms.Panel
    Friend WithEvents PNL_GEN_CONS As System.Windows.Forms.Panel
    Friend WithEvents PNL_GEN_FLOSS As System.Windows.Forms.Panel
    Friend WithEvents PNL_GEN_RLOSS As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
End Namespace
