Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Unsat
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Unsat))
        Me.PanelOk = New System.Windows.Forms.Panel()
        Me.BTN_DataBaseSave = New Elegant.Ui.Button()
        Me.BTN_DataBase = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CHK_HasUnsat = New System.Windows.Forms.CheckBox()
        Me.GRB_2 = New System.Windows.Forms.GroupBox()
        Me.LAB_S4 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_MaxSuction = New System.Windows.Forms.TextBox()
        Me.Button1 = New Elegant.Ui.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CBX_PermeabilityModel = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_HysteresisModel = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LAB_SU1 = New System.Windows.Forms.Label()
        Me.CBX_SWCCmodel = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_Ss = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_sr = New System.Windows.Forms.TextBox()
        Me.TXT_PHIb = New System.Windows.Forms.TextBox()
        Me.GRB3 = New System.Windows.Forms.GroupBox()
        Me.GRB_SP = New System.Windows.Forms.GroupBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_SP_lamda = New System.Windows.Forms.TextBox()
        Me.LAB_S3 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_SP_PsiR = New System.Windows.Forms.TextBox()
        Me.GRB_BC = New System.Windows.Forms.GroupBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_bc_lamda = New System.Windows.Forms.TextBox()
        Me.LAB_S2 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_bc_a = New System.Windows.Forms.TextBox()
        Me.GRB_FX = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_fx_m = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_fx_n = New System.Windows.Forms.TextBox()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_fx_a = New System.Windows.Forms.TextBox()
        Me.GRB_VG = New System.Windows.Forms.GroupBox()
        Me.GRB_VG_MOD = New System.Windows.Forms.GroupBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TXT_MVG_Lamda = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TXT_MVG_P0_Prime = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TXT_MVG_Se0_prime = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_PermTurtosity = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_vb_m = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_vg_n = New System.Windows.Forms.TextBox()
        Me.LAB_VGa = New System.Windows.Forms.Label()
        Me.Label26v = New System.Windows.Forms.Label()
        Me.TXT_VG_alpha = New System.Windows.Forms.TextBox()
        Me.GRB_UserPerm = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_x = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHK_UserPermeabilities = New System.Windows.Forms.CheckBox()
        Me.PanelOk.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_2.SuspendLayout()
        Me.GRB3.SuspendLayout()
        Me.GRB_SP.SuspendLayout()
        Me.GRB_BC.SuspendLayout()
        Me.GRB_FX.SuspendLayout()
        Me.GRB_VG.SuspendLayout()
        Me.GRB_VG_MOD.SuspendLayout()
        Me.GRB_UserPerm.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelOk
        '
        Me.PanelOk.Controls.Add(Me.BTN_DataBaseSave)
        Me.PanelOk.Controls.Add(Me.BTN_DataBase)
        Me.PanelOk.Controls.Add(Me.BTNOk)
        Me.PanelOk.Controls.Add(Me.Panel7)
        Me.PanelOk.Controls.Add(Me.BTNCancel)
        Me.PanelOk.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelOk.Location = New System.Drawing.Point(0, 584)
        Me.PanelOk.Name = "PanelOk"
        Me.PanelOk.Size = New System.Drawing.Size(458, 33)
        Me.PanelOk.TabIndex = 73
        '
        'BTN_DataBaseSave
        '
        Me.BTN_DataBaseSave.Id = "99bf1a9a-9904-4b0a-acc9-68eb72700673"
        Me.BTN_DataBaseSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBaseSave.Location = New System.Drawing.Point(125, 3)
        Me.BTN_DataBaseSave.Name = "BTN_DataBaseSave"
        Me.BTN_DataBaseSave.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBaseSave.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBaseSave.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBaseSave.TabIndex = 71
        Me.BTN_DataBaseSave.Text = "Database"
        Me.BTN_DataBaseSave.Visible = False
        '
        'BTN_DataBase
        '
        Me.BTN_DataBase.Id = "df713e4c-dd14-47a6-bfe0-392f406fc2e3"
        Me.BTN_DataBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBase.Location = New System.Drawing.Point(4, 3)
        Me.BTN_DataBase.Name = "BTN_DataBase"
        Me.BTN_DataBase.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBase.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBase.TabIndex = 70
        Me.BTN_DataBase.Text = "Database"
        Me.BTN_DataBase.Visible = False
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "075f689b-5a8a-4c63-826c-5a988d85dc17"
        Me.BTNOk.Location = New System.Drawing.Point(274, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 33)
        Me.BTNOk.TabIndex = 67
        Me.BTNOk.Text = "OK"
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(349, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(34, 33)
        Me.Panel7.TabIndex = 69
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "8655fd20-8e8e-46cc-bf91-791b54ffb9f9"
        Me.BTNCancel.Location = New System.Drawing.Point(383, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 33)
        Me.BTNCancel.TabIndex = 68
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_HasUnsat)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(458, 40)
        Me.GroupBox1.TabIndex = 74
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. General"
        '
        'CHK_HasUnsat
        '
        Me.CHK_HasUnsat.AutoSize = True
        Me.CHK_HasUnsat.Location = New System.Drawing.Point(18, 16)
        Me.CHK_HasUnsat.Name = "CHK_HasUnsat"
        Me.CHK_HasUnsat.Size = New System.Drawing.Size(177, 17)
        Me.CHK_HasUnsat.TabIndex = 0
        Me.CHK_HasUnsat.Text = "Soil has unsaturated parameters"
        Me.CHK_HasUnsat.UseVisualStyleBackColor = True
        '
        'GRB_2
        '
        Me.GRB_2.Controls.Add(Me.CHK_UserPermeabilities)
        Me.GRB_2.Controls.Add(Me.GRB_UserPerm)
        Me.GRB_2.Controls.Add(Me.LAB_S4)
        Me.GRB_2.Controls.Add(Me.Label20)
        Me.GRB_2.Controls.Add(Me.TXT_MaxSuction)
        Me.GRB_2.Controls.Add(Me.Button1)
        Me.GRB_2.Controls.Add(Me.Label19)
        Me.GRB_2.Controls.Add(Me.CBX_PermeabilityModel)
        Me.GRB_2.Controls.Add(Me.Label10)
        Me.GRB_2.Controls.Add(Me.CBX_HysteresisModel)
        Me.GRB_2.Controls.Add(Me.Label6)
        Me.GRB_2.Controls.Add(Me.LAB_SU1)
        Me.GRB_2.Controls.Add(Me.CBX_SWCCmodel)
        Me.GRB_2.Controls.Add(Me.Label7)
        Me.GRB_2.Controls.Add(Me.Label14)
        Me.GRB_2.Controls.Add(Me.TXT_Ss)
        Me.GRB_2.Controls.Add(Me.Label5)
        Me.GRB_2.Controls.Add(Me.Label13)
        Me.GRB_2.Controls.Add(Me.Label4)
        Me.GRB_2.Controls.Add(Me.Label1)
        Me.GRB_2.Controls.Add(Me.TXT_sr)
        Me.GRB_2.Controls.Add(Me.TXT_PHIb)
        Me.GRB_2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_2.Enabled = False
        Me.GRB_2.Location = New System.Drawing.Point(0, 40)
        Me.GRB_2.Name = "GRB_2"
        Me.GRB_2.Size = New System.Drawing.Size(458, 271)
        Me.GRB_2.TabIndex = 75
        Me.GRB_2.TabStop = False
        Me.GRB_2.Text = "2. Model and initial"
        '
        'LAB_S4
        '
        Me.LAB_S4.Location = New System.Drawing.Point(242, 179)
        Me.LAB_S4.Name = "LAB_S4"
        Me.LAB_S4.Size = New System.Drawing.Size(48, 16)
        Me.LAB_S4.TabIndex = 71
        Me.LAB_S4.Text = "(0 to 1)"
        Me.LAB_S4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(9, 177)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(150, 20)
        Me.Label20.TabIndex = 70
        Me.Label20.Text = "Max. suction"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MaxSuction
        '
        Me.TXT_MaxSuction.Location = New System.Drawing.Point(161, 177)
        Me.TXT_MaxSuction.Name = "TXT_MaxSuction"
        Me.TXT_MaxSuction.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MaxSuction.TabIndex = 69
        '
        'Button1
        '
        Me.Button1.Id = "5c1590a5-ce57-4926-97de-56b6dd5704f9"
        Me.Button1.Location = New System.Drawing.Point(161, 200)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(221, 28)
        Me.Button1.TabIndex = 68
        Me.Button1.Text = "Set typical properties from soil type"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(18, 153)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(139, 16)
        Me.Label19.TabIndex = 58
        Me.Label19.Text = "Permeability Model"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_PermeabilityModel
        '
        Me.CBX_PermeabilityModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PermeabilityModel.FormattingEnabled = True
        Me.CBX_PermeabilityModel.Items.AddRange(New Object() {"Van Genuchten", "Fredlund-Xing", "Simple"})
        Me.CBX_PermeabilityModel.Location = New System.Drawing.Point(161, 150)
        Me.CBX_PermeabilityModel.Name = "CBX_PermeabilityModel"
        Me.CBX_PermeabilityModel.Size = New System.Drawing.Size(221, 21)
        Me.CBX_PermeabilityModel.TabIndex = 57
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(16, 125)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(139, 16)
        Me.Label10.TabIndex = 56
        Me.Label10.Text = "Hysteresis Model"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_HysteresisModel
        '
        Me.CBX_HysteresisModel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HysteresisModel.FormattingEnabled = True
        Me.CBX_HysteresisModel.Items.AddRange(New Object() {"None", "Simple", "Advanced"})
        Me.CBX_HysteresisModel.Location = New System.Drawing.Point(161, 124)
        Me.CBX_HysteresisModel.Name = "CBX_HysteresisModel"
        Me.CBX_HysteresisModel.Size = New System.Drawing.Size(221, 21)
        Me.CBX_HysteresisModel.TabIndex = 55
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(242, 100)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(48, 16)
        Me.Label6.TabIndex = 54
        Me.Label6.Text = "(typ. 1)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_SU1
        '
        Me.LAB_SU1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_SU1.Location = New System.Drawing.Point(18, 48)
        Me.LAB_SU1.Name = "LAB_SU1"
        Me.LAB_SU1.Size = New System.Drawing.Size(139, 16)
        Me.LAB_SU1.TabIndex = 46
        Me.LAB_SU1.Text = "Model"
        Me.LAB_SU1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SWCCmodel
        '
        Me.CBX_SWCCmodel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SWCCmodel.FormattingEnabled = True
        Me.CBX_SWCCmodel.Items.AddRange(New Object() {"Van Genuchten", "Fredlund-Xing", "Simple Power", "Brooks-Corey", "Modified Van Genuchten"})
        Me.CBX_SWCCmodel.Location = New System.Drawing.Point(161, 45)
        Me.CBX_SWCCmodel.Name = "CBX_SWCCmodel"
        Me.CBX_SWCCmodel.Size = New System.Drawing.Size(221, 21)
        Me.CBX_SWCCmodel.TabIndex = 45
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(9, 98)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 20)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "Fully saturarated ratio Ss"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label14.Location = New System.Drawing.Point(123, 19)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(20, 16)
        Me.Label14.TabIndex = 42
        Me.Label14.Text = "F"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ss
        '
        Me.TXT_Ss.Location = New System.Drawing.Point(161, 98)
        Me.TXT_Ss.Name = "TXT_Ss"
        Me.TXT_Ss.Size = New System.Drawing.Size(75, 20)
        Me.TXT_Ss.TabIndex = 52
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(242, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "(0 to 1)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(205, 20)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(48, 16)
        Me.Label13.TabIndex = 43
        Me.Label13.Text = "degrees"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(9, 72)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(150, 20)
        Me.Label4.TabIndex = 50
        Me.Label4.Text = "Residual saturation Sr"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(128, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 16)
        Me.Label1.TabIndex = 44
        Me.Label1.Text = "b"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_sr
        '
        Me.TXT_sr.Location = New System.Drawing.Point(161, 72)
        Me.TXT_sr.Name = "TXT_sr"
        Me.TXT_sr.Size = New System.Drawing.Size(75, 20)
        Me.TXT_sr.TabIndex = 49
        '
        'TXT_PHIb
        '
        Me.TXT_PHIb.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_PHIb.Location = New System.Drawing.Point(161, 19)
        Me.TXT_PHIb.Name = "TXT_PHIb"
        Me.TXT_PHIb.Size = New System.Drawing.Size(40, 20)
        Me.TXT_PHIb.TabIndex = 41
        Me.TXT_PHIb.Text = "0"
        '
        'GRB3
        '
        Me.GRB3.Controls.Add(Me.GRB_SP)
        Me.GRB3.Controls.Add(Me.GRB_BC)
        Me.GRB3.Controls.Add(Me.GRB_FX)
        Me.GRB3.Controls.Add(Me.GRB_VG)
        Me.GRB3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB3.Location = New System.Drawing.Point(0, 311)
        Me.GRB3.Name = "GRB3"
        Me.GRB3.Size = New System.Drawing.Size(458, 273)
        Me.GRB3.TabIndex = 76
        Me.GRB3.TabStop = False
        Me.GRB3.Text = "3. Parameters"
        Me.GRB3.Visible = False
        '
        'GRB_SP
        '
        Me.GRB_SP.Controls.Add(Me.Label15)
        Me.GRB_SP.Controls.Add(Me.TXT_SP_lamda)
        Me.GRB_SP.Controls.Add(Me.LAB_S3)
        Me.GRB_SP.Controls.Add(Me.Label18)
        Me.GRB_SP.Controls.Add(Me.TXT_SP_PsiR)
        Me.GRB_SP.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_SP.Location = New System.Drawing.Point(941, 16)
        Me.GRB_SP.Name = "GRB_SP"
        Me.GRB_SP.Size = New System.Drawing.Size(287, 254)
        Me.GRB_SP.TabIndex = 3
        Me.GRB_SP.TabStop = False
        Me.GRB_SP.Text = "Simple Power Parameters"
        Me.GRB_SP.Visible = False
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 45)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(150, 32)
        Me.Label15.TabIndex = 46
        Me.Label15.Text = "Power law exponent sp.lamda"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SP_lamda
        '
        Me.TXT_SP_lamda.Location = New System.Drawing.Point(158, 52)
        Me.TXT_SP_lamda.Name = "TXT_SP_lamda"
        Me.TXT_SP_lamda.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SP_lamda.TabIndex = 45
        '
        'LAB_S3
        '
        Me.LAB_S3.Location = New System.Drawing.Point(236, 21)
        Me.LAB_S3.Name = "LAB_S3"
        Me.LAB_S3.Size = New System.Drawing.Size(48, 16)
        Me.LAB_S3.TabIndex = 44
        Me.LAB_S3.Text = "degrees"
        Me.LAB_S3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(6, 19)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(150, 20)
        Me.Label18.TabIndex = 30
        Me.Label18.Text = "Reference suction sp.psiR"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_SP_PsiR
        '
        Me.TXT_SP_PsiR.Location = New System.Drawing.Point(158, 19)
        Me.TXT_SP_PsiR.Name = "TXT_SP_PsiR"
        Me.TXT_SP_PsiR.Size = New System.Drawing.Size(75, 20)
        Me.TXT_SP_PsiR.TabIndex = 29
        '
        'GRB_BC
        '
        Me.GRB_BC.Controls.Add(Me.Label12)
        Me.GRB_BC.Controls.Add(Me.TXT_bc_lamda)
        Me.GRB_BC.Controls.Add(Me.LAB_S2)
        Me.GRB_BC.Controls.Add(Me.Label16)
        Me.GRB_BC.Controls.Add(Me.TXT_bc_a)
        Me.GRB_BC.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_BC.Location = New System.Drawing.Point(654, 16)
        Me.GRB_BC.Name = "GRB_BC"
        Me.GRB_BC.Size = New System.Drawing.Size(287, 254)
        Me.GRB_BC.TabIndex = 2
        Me.GRB_BC.TabStop = False
        Me.GRB_BC.Text = "Brooks-Corey Parameters"
        Me.GRB_BC.Visible = False
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 45)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(150, 32)
        Me.Label12.TabIndex = 46
        Me.Label12.Text = "Pore size distribution index bc.lamda"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_bc_lamda
        '
        Me.TXT_bc_lamda.Location = New System.Drawing.Point(158, 52)
        Me.TXT_bc_lamda.Name = "TXT_bc_lamda"
        Me.TXT_bc_lamda.Size = New System.Drawing.Size(75, 20)
        Me.TXT_bc_lamda.TabIndex = 45
        '
        'LAB_S2
        '
        Me.LAB_S2.Location = New System.Drawing.Point(236, 21)
        Me.LAB_S2.Name = "LAB_S2"
        Me.LAB_S2.Size = New System.Drawing.Size(48, 16)
        Me.LAB_S2.TabIndex = 44
        Me.LAB_S2.Text = "degrees"
        Me.LAB_S2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(6, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(150, 20)
        Me.Label16.TabIndex = 30
        Me.Label16.Text = "Air entry value bc.a"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_bc_a
        '
        Me.TXT_bc_a.Location = New System.Drawing.Point(158, 19)
        Me.TXT_bc_a.Name = "TXT_bc_a"
        Me.TXT_bc_a.Size = New System.Drawing.Size(75, 20)
        Me.TXT_bc_a.TabIndex = 29
        '
        'GRB_FX
        '
        Me.GRB_FX.Controls.Add(Me.Label8)
        Me.GRB_FX.Controls.Add(Me.TXT_fx_m)
        Me.GRB_FX.Controls.Add(Me.Label9)
        Me.GRB_FX.Controls.Add(Me.TXT_fx_n)
        Me.GRB_FX.Controls.Add(Me.LAB_S1)
        Me.GRB_FX.Controls.Add(Me.Label11)
        Me.GRB_FX.Controls.Add(Me.TXT_fx_a)
        Me.GRB_FX.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_FX.Location = New System.Drawing.Point(367, 16)
        Me.GRB_FX.Name = "GRB_FX"
        Me.GRB_FX.Size = New System.Drawing.Size(287, 254)
        Me.GRB_FX.TabIndex = 1
        Me.GRB_FX.TabStop = False
        Me.GRB_FX.Text = "Fredlung-Xing Parameters"
        Me.GRB_FX.Visible = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 87)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(150, 20)
        Me.Label8.TabIndex = 48
        Me.Label8.Text = "Shape parameter fx.m"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_fx_m
        '
        Me.TXT_fx_m.Location = New System.Drawing.Point(158, 87)
        Me.TXT_fx_m.Name = "TXT_fx_m"
        Me.TXT_fx_m.Size = New System.Drawing.Size(75, 20)
        Me.TXT_fx_m.TabIndex = 47
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(6, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 32)
        Me.Label9.TabIndex = 46
        Me.Label9.Text = "Slope parameter fx.n"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_fx_n
        '
        Me.TXT_fx_n.Location = New System.Drawing.Point(158, 52)
        Me.TXT_fx_n.Name = "TXT_fx_n"
        Me.TXT_fx_n.Size = New System.Drawing.Size(75, 20)
        Me.TXT_fx_n.TabIndex = 45
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(236, 21)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(48, 16)
        Me.LAB_S1.TabIndex = 44
        Me.LAB_S1.Text = "degrees"
        Me.LAB_S1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(150, 20)
        Me.Label11.TabIndex = 30
        Me.Label11.Text = "Air entry parameter fx.a"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_fx_a
        '
        Me.TXT_fx_a.Location = New System.Drawing.Point(158, 19)
        Me.TXT_fx_a.Name = "TXT_fx_a"
        Me.TXT_fx_a.Size = New System.Drawing.Size(75, 20)
        Me.TXT_fx_a.TabIndex = 29
        '
        'GRB_VG
        '
        Me.GRB_VG.Controls.Add(Me.GRB_VG_MOD)
        Me.GRB_VG.Controls.Add(Me.Label17)
        Me.GRB_VG.Controls.Add(Me.TXT_PermTurtosity)
        Me.GRB_VG.Controls.Add(Me.Label2)
        Me.GRB_VG.Controls.Add(Me.TXT_vb_m)
        Me.GRB_VG.Controls.Add(Me.Label3)
        Me.GRB_VG.Controls.Add(Me.TXT_vg_n)
        Me.GRB_VG.Controls.Add(Me.LAB_VGa)
        Me.GRB_VG.Controls.Add(Me.Label26v)
        Me.GRB_VG.Controls.Add(Me.TXT_VG_alpha)
        Me.GRB_VG.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_VG.Location = New System.Drawing.Point(3, 16)
        Me.GRB_VG.Name = "GRB_VG"
        Me.GRB_VG.Size = New System.Drawing.Size(364, 254)
        Me.GRB_VG.TabIndex = 0
        Me.GRB_VG.TabStop = False
        Me.GRB_VG.Text = "Van Genuchten Parameters"
        Me.GRB_VG.Visible = False
        '
        'GRB_VG_MOD
        '
        Me.GRB_VG_MOD.Controls.Add(Me.Label26)
        Me.GRB_VG_MOD.Controls.Add(Me.Label23)
        Me.GRB_VG_MOD.Controls.Add(Me.Label25)
        Me.GRB_VG_MOD.Controls.Add(Me.TXT_MVG_Lamda)
        Me.GRB_VG_MOD.Controls.Add(Me.Label24)
        Me.GRB_VG_MOD.Controls.Add(Me.TXT_MVG_P0_Prime)
        Me.GRB_VG_MOD.Controls.Add(Me.Label21)
        Me.GRB_VG_MOD.Controls.Add(Me.Label22)
        Me.GRB_VG_MOD.Controls.Add(Me.TXT_MVG_Se0_prime)
        Me.GRB_VG_MOD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_VG_MOD.Location = New System.Drawing.Point(3, 145)
        Me.GRB_VG_MOD.Name = "GRB_VG_MOD"
        Me.GRB_VG_MOD.Size = New System.Drawing.Size(358, 106)
        Me.GRB_VG_MOD.TabIndex = 51
        Me.GRB_VG_MOD.TabStop = False
        Me.GRB_VG_MOD.Text = "Modified model parameters"
        Me.GRB_VG_MOD.Visible = False
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(233, 54)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(118, 16)
        Me.Label26.TabIndex = 61
        Me.Label26.Text = "(typ. 0.01 to 0.05)"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(233, 81)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(68, 16)
        Me.Label23.TabIndex = 60
        Me.Label23.Text = "(typ. 1 to 5)"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(3, 79)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(150, 18)
        Me.Label25.TabIndex = 59
        Me.Label25.Text = "Exp. decay factor lamda"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MVG_Lamda
        '
        Me.TXT_MVG_Lamda.Location = New System.Drawing.Point(155, 79)
        Me.TXT_MVG_Lamda.Name = "TXT_MVG_Lamda"
        Me.TXT_MVG_Lamda.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MVG_Lamda.TabIndex = 58
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(3, 53)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(150, 18)
        Me.Label24.TabIndex = 56
        Me.Label24.Text = "Modification factor P0'"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MVG_P0_Prime
        '
        Me.TXT_MVG_P0_Prime.Location = New System.Drawing.Point(155, 53)
        Me.TXT_MVG_P0_Prime.Name = "TXT_MVG_P0_Prime"
        Me.TXT_MVG_P0_Prime.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MVG_P0_Prime.TabIndex = 55
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(236, 27)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(48, 16)
        Me.Label21.TabIndex = 54
        Me.Label21.Text = "(0 to 1)"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(3, 19)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(150, 31)
        Me.Label22.TabIndex = 53
        Me.Label22.Text = "Transition effective saturation Seo'"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MVG_Se0_prime
        '
        Me.TXT_MVG_Se0_prime.Location = New System.Drawing.Point(155, 25)
        Me.TXT_MVG_Se0_prime.Name = "TXT_MVG_Se0_prime"
        Me.TXT_MVG_Se0_prime.Size = New System.Drawing.Size(75, 20)
        Me.TXT_MVG_Se0_prime.TabIndex = 52
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(6, 104)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(150, 20)
        Me.Label17.TabIndex = 50
        Me.Label17.Text = "Turtuosity parameter t"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PermTurtosity
        '
        Me.TXT_PermTurtosity.Location = New System.Drawing.Point(158, 104)
        Me.TXT_PermTurtosity.Name = "TXT_PermTurtosity"
        Me.TXT_PermTurtosity.Size = New System.Drawing.Size(75, 20)
        Me.TXT_PermTurtosity.TabIndex = 49
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 20)
        Me.Label2.TabIndex = 48
        Me.Label2.Text = "Shape parameter vg.m"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_vb_m
        '
        Me.TXT_vb_m.Location = New System.Drawing.Point(158, 78)
        Me.TXT_vb_m.Name = "TXT_vb_m"
        Me.TXT_vb_m.Size = New System.Drawing.Size(75, 20)
        Me.TXT_vb_m.TabIndex = 47
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(6, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(150, 32)
        Me.Label3.TabIndex = 46
        Me.Label3.Text = "Pore pressure distribution parameter vg.n"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_vg_n
        '
        Me.TXT_vg_n.Location = New System.Drawing.Point(158, 52)
        Me.TXT_vg_n.Name = "TXT_vg_n"
        Me.TXT_vg_n.Size = New System.Drawing.Size(75, 20)
        Me.TXT_vg_n.TabIndex = 45
        '
        'LAB_VGa
        '
        Me.LAB_VGa.Location = New System.Drawing.Point(236, 21)
        Me.LAB_VGa.Name = "LAB_VGa"
        Me.LAB_VGa.Size = New System.Drawing.Size(48, 16)
        Me.LAB_VGa.TabIndex = 44
        Me.LAB_VGa.Text = "degrees"
        Me.LAB_VGa.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label26v
        '
        Me.Label26v.Location = New System.Drawing.Point(6, 19)
        Me.Label26v.Name = "Label26v"
        Me.Label26v.Size = New System.Drawing.Size(150, 20)
        Me.Label26v.TabIndex = 30
        Me.Label26v.Text = "Air entry value vg.a"
        Me.Label26v.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_VG_alpha
        '
        Me.TXT_VG_alpha.Location = New System.Drawing.Point(158, 19)
        Me.TXT_VG_alpha.Name = "TXT_VG_alpha"
        Me.TXT_VG_alpha.Size = New System.Drawing.Size(75, 20)
        Me.TXT_VG_alpha.TabIndex = 29
        '
        'GRB_UserPerm
        '
        Me.GRB_UserPerm.Controls.Add(Me.DGV)
        Me.GRB_UserPerm.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_UserPerm.Location = New System.Drawing.Point(187, 16)
        Me.GRB_UserPerm.Name = "GRB_UserPerm"
        Me.GRB_UserPerm.Size = New System.Drawing.Size(268, 252)
        Me.GRB_UserPerm.TabIndex = 72
        Me.GRB_UserPerm.TabStop = False
        Me.GRB_UserPerm.Text = "User defined permeabilities"
        Me.GRB_UserPerm.Visible = False
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_x, Me.COL_Y})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(262, 233)
        Me.DGV.TabIndex = 0
        '
        'COL_x
        '
        Me.COL_x.HeaderText = "Suction"
        Me.COL_x.Name = "COL_x"
        Me.COL_x.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_x.Width = 80
        '
        'COL_Y
        '
        Me.COL_Y.HeaderText = "Permeability"
        Me.COL_Y.Name = "COL_Y"
        Me.COL_Y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Y.Width = 80
        '
        'CHK_UserPermeabilities
        '
        Me.CHK_UserPermeabilities.AutoSize = True
        Me.CHK_UserPermeabilities.Location = New System.Drawing.Point(163, 237)
        Me.CHK_UserPermeabilities.Name = "CHK_UserPermeabilities"
        Me.CHK_UserPermeabilities.Size = New System.Drawing.Size(219, 17)
        Me.CHK_UserPermeabilities.TabIndex = 73
        Me.CHK_UserPermeabilities.Text = "Use user permeabilities vs. matric suction"
        Me.CHK_UserPermeabilities.UseVisualStyleBackColor = True
        '
        'FRM_Unsat
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(458, 617)
        Me.Controls.Add(Me.GRB3)
        Me.Controls.Add(Me.GRB_2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PanelOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Unsat"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Unsaturated Soil Properties"
        Me.PanelOk.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GRB_2.ResumeLayout(False)
        Me.GRB_2.PerformLayout()
        Me.GRB3.ResumeLayout(False)
        Me.GRB_SP.ResumeLayout(False)
        Me.GRB_SP.PerformLayout()
        Me.GRB_BC.ResumeLayout(False)
        Me.GRB_BC.PerformLayout()
        Me.GRB_FX.ResumeLayout(False)
        Me.GRB_FX.PerformLayout()
        Me.GRB_VG.ResumeLayout(False)
        Me.GRB_VG.PerformLayout()
        Me.GRB_VG_MOD.ResumeLayout(False)
        Me.GRB_VG_MOD.PerformLayout()
        Me.GRB_UserPerm.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelOk As Panel
    Private WithEvents BTN_DataBaseSave As Elegant.Ui.Button
    Private WithEvents BTN_DataBase As Elegant.Ui.Button
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel7 As Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CHK_HasUnsat As CheckBox
    Friend WithEvents GRB_2 As GroupBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents TXT_PHIb As TextBox
    Friend WithEvents CBX_SWCCmodel As ComboBox
    Friend WithEvents LAB_SU1 As Label
    Friend WithEvents GRB3 As GroupBox
    Friend WithEvents GRB_VG As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_vg_n As TextBox
    Friend WithEvents LAB_VGa As Label
    Friend WithEvents Label26v As Label
    Friend WithEvents TXT_VG_alpha As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents TXT_sr As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TXT_vb_m As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents TXT_Ss As TextBox
    Friend WithEvents GRB_FX As GroupBox
    Friend WithEvents Label8 As Label
    Friend WithEvents TXT_fx_m As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents TXT_fx_n As TextBox
    Friend WithEvents LAB_S1 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents TXT_fx_a As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents CBX_HysteresisModel As ComboBox
    Friend WithEvents GRB_BC As GroupBox
    Friend WithEvents Label12 As Label
    Friend WithEvents TXT_bc_lamda As TextBox
    Friend WithEvents LAB_S2 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents TXT_bc_a As TextBox
    Friend WithEvents GRB_SP As GroupBox
    Friend WithEvents Label15 As Label
    Friend WithEvents TXT_SP_lamda As TextBox
    Friend WithEvents LAB_S3 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents TXT_SP_PsiR As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents TXT_PermTurtosity As TextBox
    Friend WithEvents Label19 As Label
    Friend WithEvents CBX_PermeabilityModel As ComboBox
    Private WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents LAB_S4 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents TXT_MaxSuction As TextBox
    Friend WithEvents GRB_VG_MOD As GroupBox
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents TXT_MVG_Se0_prime As TextBox
    Friend WithEvents Label24 As Label
    Friend WithEvents TXT_MVG_P0_Prime As TextBox
    Friend WithEvents Label25 As Label
    Friend WithEvents TXT_MVG_Lamda As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents GRB_UserPerm As GroupBox
    Friend WithEvents DGV As DataGridView
    Friend WithEvents COL_x As DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As DataGridViewTextBoxColumn
    Friend WithEvents CHK_UserPermeabilities As CheckBox
End Class
End Namespace
