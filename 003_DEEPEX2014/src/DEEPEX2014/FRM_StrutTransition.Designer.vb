Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_StrutTransition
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_StrutTransition))
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_DataBaseSave = New Elegant.Ui.Button()
        Me.BTN_DataBase = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_ID = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_L = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_Type = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.PAN_B2 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Bend = New System.Windows.Forms.TextBox()
        Me.LAB_DX5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Dend = New System.Windows.Forms.TextBox()
        Me.LAB_DX3 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PAN_B1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Bstart = New System.Windows.Forms.TextBox()
        Me.LAB_DX4 = New System.Windows.Forms.Label()
        Me.D_D = New System.Windows.Forms.Label()
        Me.TXT_Dstart = New System.Windows.Forms.TextBox()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.TXT_t = New System.Windows.Forms.TextBox()
        Me.TXT_tfLab = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_Hf_End = New System.Windows.Forms.TextBox()
        Me.LAB_DX8 = New System.Windows.Forms.Label()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_Hf_Start = New System.Windows.Forms.TextBox()
        Me.LAB_DX7 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LAB_DX6 = New System.Windows.Forms.Label()
        Me.TXT_Tf = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.GRB_StiffR = New System.Windows.Forms.GroupBox()
        Me.PAN_LstiffR = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_StiffR_L = New System.Windows.Forms.TextBox()
        Me.LAB_DX12 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_StiffR_D = New System.Windows.Forms.TextBox()
        Me.LAB_DX11 = New System.Windows.Forms.Label()
        Me.GRB_StiffL = New System.Windows.Forms.GroupBox()
        Me.PAN_LstiffL = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_StiffL_L = New System.Windows.Forms.TextBox()
        Me.LAB_DX10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_StiffL_D = New System.Windows.Forms.TextBox()
        Me.LAB_DX9 = New System.Windows.Forms.Label()
        Me.PAN_Stiff1 = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_Nstiff = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_StiffT = New System.Windows.Forms.TextBox()
        Me.LAB_DX13 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.CHK_StiffRight = New System.Windows.Forms.CheckBox()
        Me.CHK_StiffLeft = New System.Windows.Forms.CheckBox()
        Me.CHK_StiffenersCont = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.PAN_B2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_B1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GRB_StiffR.SuspendLayout()
        Me.PAN_LstiffR.SuspendLayout()
        Me.GRB_StiffL.SuspendLayout()
        Me.PAN_LstiffL.SuspendLayout()
        Me.PAN_Stiff1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_DataBaseSave)
        Me.Panel1.Controls.Add(Me.BTN_DataBase)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 484)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(568, 29)
        Me.Panel1.TabIndex = 45
        Me.Panel1.Text = "Panel1"
        '
        'BTN_DataBaseSave
        '
        Me.BTN_DataBaseSave.Id = "ed749f6a-bf2e-4630-b62c-0726a1c047de"
        Me.BTN_DataBaseSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBaseSave.Location = New System.Drawing.Point(127, 0)
        Me.BTN_DataBaseSave.Name = "BTN_DataBaseSave"
        Me.BTN_DataBaseSave.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBaseSave.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBaseSave.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBaseSave.TabIndex = 77
        Me.BTN_DataBaseSave.Text = "Database"
        '
        'BTN_DataBase
        '
        Me.BTN_DataBase.Id = "6da9f7c3-ce52-48de-80ae-5131605ddaa2"
        Me.BTN_DataBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBase.Location = New System.Drawing.Point(6, 0)
        Me.BTN_DataBase.Name = "BTN_DataBase"
        Me.BTN_DataBase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBase.SmallImages.Images"), System.Drawing.Image))})
        Me.BTN_DataBase.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBase.TabIndex = 76
        Me.BTN_DataBase.Text = "Database"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "2a2eeab3-8cdb-41e2-afc0-ca361e94db16"
        Me.BTNCancel.Location = New System.Drawing.Point(486, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "aafaa3b4-132b-4cb5-b18b-85d96171e260"
        Me.BTNOk.Location = New System.Drawing.Point(402, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TXT_ID)
        Me.GroupBox1.Controls.Add(Me.LAB_L1)
        Me.GroupBox1.Controls.Add(Me.TXT_L)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.CBX_Type)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(568, 107)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Section Type and length"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(11, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 14)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "Item ID (or name)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ID
        '
        Me.TXT_ID.Location = New System.Drawing.Point(141, 28)
        Me.TXT_ID.Name = "TXT_ID"
        Me.TXT_ID.Size = New System.Drawing.Size(198, 20)
        Me.TXT_ID.TabIndex = 39
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(190, 83)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(49, 17)
        Me.LAB_L1.TabIndex = 38
        Me.LAB_L1.Text = "in"
        '
        'TXT_L
        '
        Me.TXT_L.Location = New System.Drawing.Point(141, 81)
        Me.TXT_L.Name = "TXT_L"
        Me.TXT_L.Size = New System.Drawing.Size(48, 20)
        Me.TXT_L.TabIndex = 37
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(12, 83)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(127, 14)
        Me.Label8.TabIndex = 36
        Me.Label8.Text = "Element length"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Type
        '
        Me.CBX_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Type.FormattingEnabled = True
        Me.CBX_Type.Items.AddRange(New Object() {"Pipe section", "Hollow Rectangular section"})
        Me.CBX_Type.Location = New System.Drawing.Point(12, 54)
        Me.CBX_Type.Name = "CBX_Type"
        Me.CBX_Type.Size = New System.Drawing.Size(327, 21)
        Me.CBX_Type.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 107)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(568, 129)
        Me.GroupBox2.TabIndex = 47
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Dimensions (basic element)"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.PAN_B2)
        Me.GroupBox4.Controls.Add(Me.Label1)
        Me.GroupBox4.Controls.Add(Me.TXT_Dend)
        Me.GroupBox4.Controls.Add(Me.LAB_DX3)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(266, 44)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(299, 82)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "2.2 End dimensions"
        '
        'PAN_B2
        '
        Me.PAN_B2.Controls.Add(Me.Label3)
        Me.PAN_B2.Controls.Add(Me.TXT_Bend)
        Me.PAN_B2.Controls.Add(Me.LAB_DX5)
        Me.PAN_B2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_B2.Location = New System.Drawing.Point(3, 47)
        Me.PAN_B2.Name = "PAN_B2"
        Me.PAN_B2.Size = New System.Drawing.Size(293, 32)
        Me.PAN_B2.TabIndex = 11
        Me.PAN_B2.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(48, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 16)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Bend"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Bend
        '
        Me.TXT_Bend.Location = New System.Drawing.Point(133, 5)
        Me.TXT_Bend.Name = "TXT_Bend"
        Me.TXT_Bend.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bend.TabIndex = 12
        '
        'LAB_DX5
        '
        Me.LAB_DX5.Location = New System.Drawing.Point(181, 8)
        Me.LAB_DX5.Name = "LAB_DX5"
        Me.LAB_DX5.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX5.TabIndex = 13
        Me.LAB_DX5.Text = "in"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(51, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 16)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Dend"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Dend
        '
        Me.TXT_Dend.Location = New System.Drawing.Point(136, 21)
        Me.TXT_Dend.Name = "TXT_Dend"
        Me.TXT_Dend.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Dend.TabIndex = 9
        '
        'LAB_DX3
        '
        Me.LAB_DX3.Location = New System.Drawing.Point(184, 24)
        Me.LAB_DX3.Name = "LAB_DX3"
        Me.LAB_DX3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX3.TabIndex = 10
        Me.LAB_DX3.Text = "in"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PAN_B1)
        Me.GroupBox3.Controls.Add(Me.D_D)
        Me.GroupBox3.Controls.Add(Me.TXT_Dstart)
        Me.GroupBox3.Controls.Add(Me.LAB_DX2)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox3.Location = New System.Drawing.Point(3, 44)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(263, 82)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "2.1 Start dimensions"
        '
        'PAN_B1
        '
        Me.PAN_B1.Controls.Add(Me.Label2)
        Me.PAN_B1.Controls.Add(Me.TXT_Bstart)
        Me.PAN_B1.Controls.Add(Me.LAB_DX4)
        Me.PAN_B1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_B1.Location = New System.Drawing.Point(3, 47)
        Me.PAN_B1.Name = "PAN_B1"
        Me.PAN_B1.Size = New System.Drawing.Size(257, 32)
        Me.PAN_B1.TabIndex = 8
        Me.PAN_B1.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(50, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Bstart"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Bstart
        '
        Me.TXT_Bstart.Location = New System.Drawing.Point(135, 3)
        Me.TXT_Bstart.Name = "TXT_Bstart"
        Me.TXT_Bstart.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bstart.TabIndex = 9
        '
        'LAB_DX4
        '
        Me.LAB_DX4.Location = New System.Drawing.Point(183, 6)
        Me.LAB_DX4.Name = "LAB_DX4"
        Me.LAB_DX4.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX4.TabIndex = 10
        Me.LAB_DX4.Text = "in"
        '
        'D_D
        '
        Me.D_D.Location = New System.Drawing.Point(53, 21)
        Me.D_D.Name = "D_D"
        Me.D_D.Size = New System.Drawing.Size(85, 16)
        Me.D_D.TabIndex = 5
        Me.D_D.Text = "Dstart"
        Me.D_D.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Dstart
        '
        Me.TXT_Dstart.Location = New System.Drawing.Point(138, 19)
        Me.TXT_Dstart.Name = "TXT_Dstart"
        Me.TXT_Dstart.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Dstart.TabIndex = 6
        '
        'LAB_DX2
        '
        Me.LAB_DX2.Location = New System.Drawing.Point(186, 22)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX2.TabIndex = 7
        Me.LAB_DX2.Text = "in"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LAB_DX1)
        Me.Panel2.Controls.Add(Me.TXT_t)
        Me.Panel2.Controls.Add(Me.TXT_tfLab)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(562, 28)
        Me.Panel2.TabIndex = 1
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(187, 7)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(49, 17)
        Me.LAB_DX1.TabIndex = 35
        Me.LAB_DX1.Text = "in"
        '
        'TXT_t
        '
        Me.TXT_t.Location = New System.Drawing.Point(138, 5)
        Me.TXT_t.Name = "TXT_t"
        Me.TXT_t.Size = New System.Drawing.Size(48, 20)
        Me.TXT_t.TabIndex = 34
        '
        'TXT_tfLab
        '
        Me.TXT_tfLab.Location = New System.Drawing.Point(9, 7)
        Me.TXT_tfLab.Name = "TXT_tfLab"
        Me.TXT_tfLab.Size = New System.Drawing.Size(127, 14)
        Me.TXT_tfLab.TabIndex = 33
        Me.TXT_tfLab.Text = "Thickness"
        Me.TXT_tfLab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GroupBox6)
        Me.GroupBox5.Controls.Add(Me.GroupBox7)
        Me.GroupBox5.Controls.Add(Me.Panel3)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(0, 236)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(568, 84)
        Me.GroupBox5.TabIndex = 48
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "3. Connection Flanges"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Controls.Add(Me.TXT_Hf_End)
        Me.GroupBox6.Controls.Add(Me.LAB_DX8)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Location = New System.Drawing.Point(266, 44)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(299, 37)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "3.2 End dimensions"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(51, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(85, 16)
        Me.Label6.TabIndex = 8
        Me.Label6.Text = "Flange D"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Hf_End
        '
        Me.TXT_Hf_End.Location = New System.Drawing.Point(136, 14)
        Me.TXT_Hf_End.Name = "TXT_Hf_End"
        Me.TXT_Hf_End.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Hf_End.TabIndex = 9
        '
        'LAB_DX8
        '
        Me.LAB_DX8.Location = New System.Drawing.Point(184, 17)
        Me.LAB_DX8.Name = "LAB_DX8"
        Me.LAB_DX8.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX8.TabIndex = 10
        Me.LAB_DX8.Text = "in"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label10)
        Me.GroupBox7.Controls.Add(Me.TXT_Hf_Start)
        Me.GroupBox7.Controls.Add(Me.LAB_DX7)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox7.Location = New System.Drawing.Point(3, 44)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(263, 37)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "3.1 Start dimensions"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(53, 18)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(85, 16)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "Flange D"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Hf_Start
        '
        Me.TXT_Hf_Start.Location = New System.Drawing.Point(138, 16)
        Me.TXT_Hf_Start.Name = "TXT_Hf_Start"
        Me.TXT_Hf_Start.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Hf_Start.TabIndex = 6
        '
        'LAB_DX7
        '
        Me.LAB_DX7.Location = New System.Drawing.Point(186, 19)
        Me.LAB_DX7.Name = "LAB_DX7"
        Me.LAB_DX7.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX7.TabIndex = 7
        Me.LAB_DX7.Text = "in"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LAB_DX6)
        Me.Panel3.Controls.Add(Me.TXT_Tf)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(562, 28)
        Me.Panel3.TabIndex = 3
        '
        'LAB_DX6
        '
        Me.LAB_DX6.Location = New System.Drawing.Point(187, 7)
        Me.LAB_DX6.Name = "LAB_DX6"
        Me.LAB_DX6.Size = New System.Drawing.Size(49, 17)
        Me.LAB_DX6.TabIndex = 35
        Me.LAB_DX6.Text = "in"
        '
        'TXT_Tf
        '
        Me.TXT_Tf.Location = New System.Drawing.Point(138, 5)
        Me.TXT_Tf.Name = "TXT_Tf"
        Me.TXT_Tf.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Tf.TabIndex = 34
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(9, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(127, 14)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "Flange Thickness"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.GRB_StiffR)
        Me.GroupBox8.Controls.Add(Me.GRB_StiffL)
        Me.GroupBox8.Controls.Add(Me.PAN_Stiff1)
        Me.GroupBox8.Controls.Add(Me.Panel4)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.Location = New System.Drawing.Point(0, 320)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(568, 156)
        Me.GroupBox8.TabIndex = 49
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "4. Stiffeners"
        '
        'GRB_StiffR
        '
        Me.GRB_StiffR.Controls.Add(Me.PAN_LstiffR)
        Me.GRB_StiffR.Controls.Add(Me.Label7)
        Me.GRB_StiffR.Controls.Add(Me.TXT_StiffR_D)
        Me.GRB_StiffR.Controls.Add(Me.LAB_DX11)
        Me.GRB_StiffR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_StiffR.Enabled = False
        Me.GRB_StiffR.Location = New System.Drawing.Point(266, 90)
        Me.GRB_StiffR.Name = "GRB_StiffR"
        Me.GRB_StiffR.Size = New System.Drawing.Size(299, 63)
        Me.GRB_StiffR.TabIndex = 2
        Me.GRB_StiffR.TabStop = False
        Me.GRB_StiffR.Text = "4.2 End dimensions"
        '
        'PAN_LstiffR
        '
        Me.PAN_LstiffR.Controls.Add(Me.Label9)
        Me.PAN_LstiffR.Controls.Add(Me.TXT_StiffR_L)
        Me.PAN_LstiffR.Controls.Add(Me.LAB_DX12)
        Me.PAN_LstiffR.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_LstiffR.Location = New System.Drawing.Point(3, 35)
        Me.PAN_LstiffR.Name = "PAN_LstiffR"
        Me.PAN_LstiffR.Size = New System.Drawing.Size(293, 25)
        Me.PAN_LstiffR.TabIndex = 14
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(47, 5)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(85, 16)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "Stiffener Length"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StiffR_L
        '
        Me.TXT_StiffR_L.Location = New System.Drawing.Point(132, 3)
        Me.TXT_StiffR_L.Name = "TXT_StiffR_L"
        Me.TXT_StiffR_L.Size = New System.Drawing.Size(48, 20)
        Me.TXT_StiffR_L.TabIndex = 12
        '
        'LAB_DX12
        '
        Me.LAB_DX12.Location = New System.Drawing.Point(181, 5)
        Me.LAB_DX12.Name = "LAB_DX12"
        Me.LAB_DX12.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX12.TabIndex = 13
        Me.LAB_DX12.Text = "in"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(51, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(85, 16)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "Stiffener Depth"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StiffR_D
        '
        Me.TXT_StiffR_D.Location = New System.Drawing.Point(136, 14)
        Me.TXT_StiffR_D.Name = "TXT_StiffR_D"
        Me.TXT_StiffR_D.Size = New System.Drawing.Size(48, 20)
        Me.TXT_StiffR_D.TabIndex = 9
        '
        'LAB_DX11
        '
        Me.LAB_DX11.Location = New System.Drawing.Point(184, 17)
        Me.LAB_DX11.Name = "LAB_DX11"
        Me.LAB_DX11.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX11.TabIndex = 10
        Me.LAB_DX11.Text = "in"
        '
        'GRB_StiffL
        '
        Me.GRB_StiffL.Controls.Add(Me.PAN_LstiffL)
        Me.GRB_StiffL.Controls.Add(Me.Label11)
        Me.GRB_StiffL.Controls.Add(Me.TXT_StiffL_D)
        Me.GRB_StiffL.Controls.Add(Me.LAB_DX9)
        Me.GRB_StiffL.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_StiffL.Enabled = False
        Me.GRB_StiffL.Location = New System.Drawing.Point(3, 90)
        Me.GRB_StiffL.Name = "GRB_StiffL"
        Me.GRB_StiffL.Size = New System.Drawing.Size(263, 63)
        Me.GRB_StiffL.TabIndex = 0
        Me.GRB_StiffL.TabStop = False
        Me.GRB_StiffL.Text = "4.1 Start dimensions"
        '
        'PAN_LstiffL
        '
        Me.PAN_LstiffL.Controls.Add(Me.Label13)
        Me.PAN_LstiffL.Controls.Add(Me.TXT_StiffL_L)
        Me.PAN_LstiffL.Controls.Add(Me.LAB_DX10)
        Me.PAN_LstiffL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_LstiffL.Location = New System.Drawing.Point(3, 35)
        Me.PAN_LstiffL.Name = "PAN_LstiffL"
        Me.PAN_LstiffL.Size = New System.Drawing.Size(257, 25)
        Me.PAN_LstiffL.TabIndex = 11
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(50, 4)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(85, 16)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Stiffener Length"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StiffL_L
        '
        Me.TXT_StiffL_L.Location = New System.Drawing.Point(135, 2)
        Me.TXT_StiffL_L.Name = "TXT_StiffL_L"
        Me.TXT_StiffL_L.Size = New System.Drawing.Size(48, 20)
        Me.TXT_StiffL_L.TabIndex = 9
        '
        'LAB_DX10
        '
        Me.LAB_DX10.Location = New System.Drawing.Point(183, 5)
        Me.LAB_DX10.Name = "LAB_DX10"
        Me.LAB_DX10.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX10.TabIndex = 10
        Me.LAB_DX10.Text = "in"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(53, 17)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(85, 16)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Stiffener Depth"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StiffL_D
        '
        Me.TXT_StiffL_D.Location = New System.Drawing.Point(138, 15)
        Me.TXT_StiffL_D.Name = "TXT_StiffL_D"
        Me.TXT_StiffL_D.Size = New System.Drawing.Size(48, 20)
        Me.TXT_StiffL_D.TabIndex = 6
        '
        'LAB_DX9
        '
        Me.LAB_DX9.Location = New System.Drawing.Point(186, 18)
        Me.LAB_DX9.Name = "LAB_DX9"
        Me.LAB_DX9.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX9.TabIndex = 7
        Me.LAB_DX9.Text = "in"
        '
        'PAN_Stiff1
        '
        Me.PAN_Stiff1.Controls.Add(Me.Label14)
        Me.PAN_Stiff1.Controls.Add(Me.TXT_Nstiff)
        Me.PAN_Stiff1.Controls.Add(Me.Label12)
        Me.PAN_Stiff1.Controls.Add(Me.TXT_StiffT)
        Me.PAN_Stiff1.Controls.Add(Me.LAB_DX13)
        Me.PAN_Stiff1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Stiff1.Location = New System.Drawing.Point(3, 59)
        Me.PAN_Stiff1.Name = "PAN_Stiff1"
        Me.PAN_Stiff1.Size = New System.Drawing.Size(562, 31)
        Me.PAN_Stiff1.TabIndex = 4
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(232, 7)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(167, 16)
        Me.Label14.TabIndex = 11
        Me.Label14.Text = "Number of stiffeners"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Nstiff
        '
        Me.TXT_Nstiff.Location = New System.Drawing.Point(399, 5)
        Me.TXT_Nstiff.Name = "TXT_Nstiff"
        Me.TXT_Nstiff.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Nstiff.TabIndex = 12
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(53, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(85, 16)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Stiffener Thick"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StiffT
        '
        Me.TXT_StiffT.Location = New System.Drawing.Point(138, 8)
        Me.TXT_StiffT.Name = "TXT_StiffT"
        Me.TXT_StiffT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_StiffT.TabIndex = 9
        '
        'LAB_DX13
        '
        Me.LAB_DX13.Location = New System.Drawing.Point(186, 11)
        Me.LAB_DX13.Name = "LAB_DX13"
        Me.LAB_DX13.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX13.TabIndex = 10
        Me.LAB_DX13.Text = "in"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.CHK_StiffRight)
        Me.Panel4.Controls.Add(Me.CHK_StiffLeft)
        Me.Panel4.Controls.Add(Me.CHK_StiffenersCont)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(562, 43)
        Me.Panel4.TabIndex = 3
        '
        'CHK_StiffRight
        '
        Me.CHK_StiffRight.AutoSize = True
        Me.CHK_StiffRight.Location = New System.Drawing.Point(266, 22)
        Me.CHK_StiffRight.Name = "CHK_StiffRight"
        Me.CHK_StiffRight.Size = New System.Drawing.Size(150, 17)
        Me.CHK_StiffRight.TabIndex = 2
        Me.CHK_StiffRight.Text = "Use stiffeners on right side"
        Me.CHK_StiffRight.UseVisualStyleBackColor = True
        '
        'CHK_StiffLeft
        '
        Me.CHK_StiffLeft.AutoSize = True
        Me.CHK_StiffLeft.Location = New System.Drawing.Point(10, 22)
        Me.CHK_StiffLeft.Name = "CHK_StiffLeft"
        Me.CHK_StiffLeft.Size = New System.Drawing.Size(144, 17)
        Me.CHK_StiffLeft.TabIndex = 1
        Me.CHK_StiffLeft.Text = "Use stiffeners on left side"
        Me.CHK_StiffLeft.UseVisualStyleBackColor = True
        '
        'CHK_StiffenersCont
        '
        Me.CHK_StiffenersCont.AutoSize = True
        Me.CHK_StiffenersCont.Location = New System.Drawing.Point(9, 3)
        Me.CHK_StiffenersCont.Name = "CHK_StiffenersCont"
        Me.CHK_StiffenersCont.Size = New System.Drawing.Size(222, 17)
        Me.CHK_StiffenersCont.TabIndex = 0
        Me.CHK_StiffenersCont.Text = "Stiffeners are continuous from start to end"
        Me.CHK_StiffenersCont.UseVisualStyleBackColor = True
        '
        'FRM_StrutTransition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(568, 513)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_StrutTransition"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Structural transition section"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.PAN_B2.ResumeLayout(False)
        Me.PAN_B2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.PAN_B1.ResumeLayout(False)
        Me.PAN_B1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GRB_StiffR.ResumeLayout(False)
        Me.GRB_StiffR.PerformLayout()
        Me.PAN_LstiffR.ResumeLayout(False)
        Me.PAN_LstiffR.PerformLayout()
        Me.GRB_StiffL.ResumeLayout(False)
        Me.GRB_StiffL.PerformLayout()
        Me.PAN_LstiffL.ResumeLayout(False)
        Me.PAN_LstiffL.PerformLayout()
        Me.PAN_Stiff1.ResumeLayout(False)
        Me.PAN_Stiff1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTN_DataBaseSave As Elegant.Ui.Button
    Friend WithEvents BTN_DataBase As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Type As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents TXT_t As System.Windows.Forms.TextBox
    Friend WithEvents TXT_tfLab As System.Windows.Forms.Label
    Friend WithEvents D_D As System.Windows.Forms.Label
    Friend WithEvents TXT_Dstart As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Dend As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX3 As System.Windows.Forms.Label
    Friend WithEvents PAN_B2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Bend As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX5 As System.Windows.Forms.Label
    Friend WithEvents PAN_B1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Bstart As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_Hf_End As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_Hf_Start As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX7 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LAB_DX6 As System.Windows.Forms.Label
    Friend WithEvents TXT_Tf As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_L As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_ID As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_StiffR As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_StiffR_L As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX12 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_StiffR_D As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX11 As System.Windows.Forms.Label
    Friend WithEvents GRB_StiffL As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_StiffL_L As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_StiffL_D As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX9 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents CHK_StiffRight As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_StiffLeft As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_StiffenersCont As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_Stiff1 As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_StiffT As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_Nstiff As System.Windows.Forms.TextBox
    Friend WithEvents PAN_LstiffL As System.Windows.Forms.Panel
    Friend WithEvents PAN_LstiffR As System.Windows.Forms.Panel
End Class
End Namespace
