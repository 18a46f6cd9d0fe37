Namespace DEEPEX2014
Partial Class FRM_HydraulicWaler
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_HydraulicWaler))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LST_Wales = New System.Windows.Forms.ListBox()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_DataBaseSave = New Elegant.Ui.Button()
        Me.BTN_DataBase = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_Manufacturer = New System.Windows.Forms.TextBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.LAB_M7 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TXT_JointMout_all = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.LAB_M6 = New System.Windows.Forms.Label()
        Me.TXT_JointMout_ULT = New System.Windows.Forms.TextBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.LAB_M5 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_JointMall = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LAB_M4 = New System.Windows.Forms.Label()
        Me.TXT_JointMult = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.CHK_UseTrans = New System.Windows.Forms.CheckBox()
        Me.PAN_TRANS = New System.Windows.Forms.Panel()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_Ltrans = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_TRANS = New System.Windows.Forms.TextBox()
        Me.BTN_TRANS_EDIT = New Elegant.Ui.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.BTN_JackToDabase = New Elegant.Ui.Button()
        Me.BTN_JackFromDatabase = New Elegant.Ui.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TXT_JackDES = New System.Windows.Forms.TextBox()
        Me.PAN_JackSecs = New System.Windows.Forms.Panel()
        Me.CHK_HYDinn_Double = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_HYDout = New System.Windows.Forms.TextBox()
        Me.BTN_HYDout = New Elegant.Ui.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_HYDinn = New System.Windows.Forms.TextBox()
        Me.BTN_HYDinner = New Elegant.Ui.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_Lpin = New System.Windows.Forms.TextBox()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.LAB_M2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_HYD_Lout = New System.Windows.Forms.TextBox()
        Me.TXT_HYDout_Mall = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LAB_M1 = New System.Windows.Forms.Label()
        Me.TXT_HYDout_Mult = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_HYD_Lmin = New System.Windows.Forms.TextBox()
        Me.LAB_ = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_HYD_Lmax = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.PAN_RatedStrength = New System.Windows.Forms.Panel()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TXT_Fall = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.LAB_F2 = New System.Windows.Forms.Label()
        Me.TXT_Fmax = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CBX_JackType = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PAN_MULT2 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_C = New System.Windows.Forms.TextBox()
        Me.TXT_LC = New System.Windows.Forms.Label()
        Me.TXT_Nbeams = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CHK_UseMultBeams = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.BTN_FreeColor = New System.Windows.Forms.Button()
        Me.TXT_MainSection = New System.Windows.Forms.TextBox()
        Me.BTN_MainEdit = New Elegant.Ui.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CHK_ShowJoint = New System.Windows.Forms.CheckBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.CBX_JD_END = New System.Windows.Forms.ComboBox()
        Me.CBX_JD_START = New System.Windows.Forms.ComboBox()
        Me.CBX_JD_MAIN = New System.Windows.Forms.ComboBox()
        Me.BTN_JD_END = New Elegant.Ui.Button()
        Me.BTN_JD_MAIN = New Elegant.Ui.Button()
        Me.BTN_JD_START = New Elegant.Ui.Button()
        Me.CHK_EnableEndJoint = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_Lstandard = New System.Windows.Forms.TextBox()
        Me.LAB_L7 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.LST_STDL = New System.Windows.Forms.ListBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.BTN_AddSTDL = New Elegant.Ui.Button()
        Me.BTN_DEL_STDL = New Elegant.Ui.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.PAN_JOINT_VCAP = New System.Windows.Forms.Panel()
        Me.LAB_F3 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TXT_VCAP_JALL = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.LAB_F4 = New System.Windows.Forms.Label()
        Me.TXT_VCAP_JULT = New System.Windows.Forms.TextBox()
        Me.CHK_SpecifyJointShearCap = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.PAN_TRANS.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.PAN_JackSecs.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.PAN_RatedStrength.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_MULT2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.ErrorProvider1,System.ComponentModel.ISupportInitialize).BeginInit
        Me.Panel8.SuspendLayout()
        Me.PAN_JOINT_VCAP.SuspendLayout()
        Me.SuspendLayout
        'GroupBox1
        Me.GroupBox1.Controls.Add(Me.LST_Wales)
        Me.GroupBox1.Controls.Add(Me.RBTN_New1)
        Me.GroupBox1.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(90, 471)
        Me.GroupBox1.TabIndex = 72
        Me.GroupBox1.TabStop = false
        Me.GroupBox1.Text = "Wales"
        'LST_Wales
        Me.LST_Wales.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Wales.Location = New System.Drawing.Point(3, 16)
        Me.LST_Wales.Name = "LST_Wales"
        Me.LST_Wales.Size = New System.Drawing.Size(84, 388)
        Me.LST_Wales.TabIndex = 5
        'RBTN_New1
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "71dd5a2e-2ed4-4738-9bcf-1834148acaca"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 404)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(84, 32)
        Me.RBTN_New1.TabIndex = 6
        Me.RBTN_New1.Text = "Add New Wale Section"
        Me.RBTN_New1.WordWrap = true
        'RBTN_Delete1
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "05736bf8-46eb-453c-a760-91c0f05a3d54"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 436)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(84, 32)
        Me.RBTN_Delete1.TabIndex = 7
        Me.RBTN_Delete1.Text = "Delete Selected Wales Section"
        Me.RBTN_Delete1.WordWrap = true
        'Panel1
        Me.Panel1.Controls.Add(Me.BTN_DataBaseSave)
        Me.Panel1.Controls.Add(Me.BTN_DataBase)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 471)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(876, 34)
        Me.Panel1.TabIndex = 73
        'BTN_DataBaseSave
        Me.BTN_DataBaseSave.Id = "ded3407d-dbfd-44e7-bdbd-d91b7efb0374"
        Me.BTN_DataBaseSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBaseSave.Location = New System.Drawing.Point(130, 5)
        Me.BTN_DataBaseSave.Name = "BTN_DataBaseSave"
        Me.BTN_DataBaseSave.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBaseSave.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBaseSave.SmallImages.Images"),System.Drawing.Image))})
        Me.BTN_DataBaseSave.TabIndex = 79
        Me.BTN_DataBaseSave.Text = "Database"
        'BTN_DataBase
        Me.BTN_DataBase.Id = "3516eeda-c10d-4472-ae5e-d527ffc9d90c"
        Me.BTN_DataBase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_DataBase.Location = New System.Drawing.Point(9, 5)
        Me.BTN_DataBase.Name = "BTN_DataBase"
        Me.BTN_DataBase.Size = New System.Drawing.Size(111, 27)
        Me.BTN_DataBase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_DataBase.SmallImages.Images"),System.Drawing.Image))})
        Me.BTN_DataBase.TabIndex = 78
        Me.BTN_DataBase.Text = "Database"
        'BTNOk
        Me.BTNOk.Id = "9b807771-6bf6-41f7-a321-371c1f96cfa3"
        Me.BTNOk.Location = New System.Drawing.Point(701, 6)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        'BTNCancel
        Me.BTNCancel.Id = "904d1785-ad83-4dcc-bf07-0dc6ca06ef07"
        Me.BTNCancel.Location = New System.Drawing.Point(781, 6)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        'Panel2
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.TXT_Manufacturer)
        Me.Panel2.Controls.Add(Me.TXT_Name)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(90, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(786, 25)
        Me.Panel2.TabIndex = 74
        'Label7
        Me.Label7.Location = New System.Drawing.Point(327, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(129, 18)
        Me.Label7.TabIndex = 39
        Me.Label7.Text = "Manufacturer"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_Manufacturer
        Me.TXT_Manufacturer.Location = New System.Drawing.Point(456, 3)
        Me.TXT_Manufacturer.Name = "TXT_Manufacturer"
        Me.TXT_Manufacturer.Size = New System.Drawing.Size(190, 20)
        Me.TXT_Manufacturer.TabIndex = 38
        'TXT_Name
        Me.TXT_Name.Location = New System.Drawing.Point(56, 1)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(256, 20)
        Me.TXT_Name.TabIndex = 7
        'Label2
        Me.Label2.Location = New System.Drawing.Point(16, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Name"
        'TabControl1
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(90, 25)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(786, 446)
        Me.TabControl1.TabIndex = 75
        'TabPage1
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213,Byte),Integer), CType(CType(228,Byte),Integer), CType(CType(242,Byte),Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox9)
        Me.TabPage1.Controls.Add(Me.GroupBox7)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(778, 420)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. General"
        'GroupBox9
        Me.GroupBox9.Controls.Add(Me.CHK_SpecifyJointShearCap)
        Me.GroupBox9.Controls.Add(Me.PAN_JOINT_VCAP)
        Me.GroupBox9.Controls.Add(Me.Panel8)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox9.Location = New System.Drawing.Point(3, 318)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(772, 99)
        Me.GroupBox9.TabIndex = 80
        Me.GroupBox9.TabStop = false
        Me.GroupBox9.Text = "4. Joint Moment Capacities"
        'GroupBox12
        Me.GroupBox12.Controls.Add(Me.Panel7)
        Me.GroupBox12.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox12.Location = New System.Drawing.Point(302, 0)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(334, 45)
        Me.GroupBox12.TabIndex = 80
        Me.GroupBox12.TabStop = false
        Me.GroupBox12.Text = "Outwards bending (towards the wall)"
        'Panel7
        Me.Panel7.Controls.Add(Me.LAB_M7)
        Me.Panel7.Controls.Add(Me.Label24)
        Me.Panel7.Controls.Add(Me.TXT_JointMout_all)
        Me.Panel7.Controls.Add(Me.Label25)
        Me.Panel7.Controls.Add(Me.LAB_M6)
        Me.Panel7.Controls.Add(Me.TXT_JointMout_ULT)
        Me.Panel7.Location = New System.Drawing.Point(1, 12)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(312, 30)
        Me.Panel7.TabIndex = 78
        'LAB_M7
        Me.LAB_M7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_M7.Location = New System.Drawing.Point(259, 9)
        Me.LAB_M7.Name = "LAB_M7"
        Me.LAB_M7.Size = New System.Drawing.Size(32, 16)
        Me.LAB_M7.TabIndex = 4
        Me.LAB_M7.Text = "k"
        'Label24
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label24.Location = New System.Drawing.Point(8, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(63, 16)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "Mall="
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_JointMout_all
        Me.TXT_JointMout_all.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_JointMout_all.Location = New System.Drawing.Point(71, 7)
        Me.TXT_JointMout_all.Name = "TXT_JointMout_all"
        Me.TXT_JointMout_all.Size = New System.Drawing.Size(48, 20)
        Me.TXT_JointMout_all.TabIndex = 3
        'Label25
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label25.Location = New System.Drawing.Point(157, 8)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(54, 16)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "Mult="
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'LAB_M6
        Me.LAB_M6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_M6.Location = New System.Drawing.Point(119, 9)
        Me.LAB_M6.Name = "LAB_M6"
        Me.LAB_M6.Size = New System.Drawing.Size(32, 16)
        Me.LAB_M6.TabIndex = 5
        Me.LAB_M6.Text = "k"
        'TXT_JointMout_ULT
        Me.TXT_JointMout_ULT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_JointMout_ULT.Location = New System.Drawing.Point(211, 7)
        Me.TXT_JointMout_ULT.Name = "TXT_JointMout_ULT"
        Me.TXT_JointMout_ULT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_JointMout_ULT.TabIndex = 2
        'GroupBox11
        Me.GroupBox11.Controls.Add(Me.Panel5)
        Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox11.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(302, 45)
        Me.GroupBox11.TabIndex = 79
        Me.GroupBox11.TabStop = false
        Me.GroupBox11.Text = "Inwards bending (towards the excavation)"
        'Panel5
        Me.Panel5.Controls.Add(Me.LAB_M5)
        Me.Panel5.Controls.Add(Me.Label18)
        Me.Panel5.Controls.Add(Me.TXT_JointMall)
        Me.Panel5.Controls.Add(Me.Label19)
        Me.Panel5.Controls.Add(Me.LAB_M4)
        Me.Panel5.Controls.Add(Me.TXT_JointMult)
        Me.Panel5.Location = New System.Drawing.Point(-2, 12)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(304, 30)
        Me.Panel5.TabIndex = 78
        'LAB_M5
        Me.LAB_M5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_M5.Location = New System.Drawing.Point(259, 9)
        Me.LAB_M5.Name = "LAB_M5"
        Me.LAB_M5.Size = New System.Drawing.Size(32, 16)
        Me.LAB_M5.TabIndex = 4
        Me.LAB_M5.Text = "k"
        'Label18
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label18.Location = New System.Drawing.Point(8, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(63, 16)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "Mall="
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_JointMall
        Me.TXT_JointMall.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_JointMall.Location = New System.Drawing.Point(71, 7)
        Me.TXT_JointMall.Name = "TXT_JointMall"
        Me.TXT_JointMall.Size = New System.Drawing.Size(48, 20)
        Me.TXT_JointMall.TabIndex = 3
        'Label19
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label19.Location = New System.Drawing.Point(157, 8)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(54, 16)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Mult="
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'LAB_M4
        Me.LAB_M4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_M4.Location = New System.Drawing.Point(119, 9)
        Me.LAB_M4.Name = "LAB_M4"
        Me.LAB_M4.Size = New System.Drawing.Size(32, 16)
        Me.LAB_M4.TabIndex = 5
        Me.LAB_M4.Text = "k"
        'TXT_JointMult
        Me.TXT_JointMult.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_JointMult.Location = New System.Drawing.Point(211, 7)
        Me.TXT_JointMult.Name = "TXT_JointMult"
        Me.TXT_JointMult.Size = New System.Drawing.Size(48, 20)
        Me.TXT_JointMult.TabIndex = 2
        'GroupBox7
        Me.GroupBox7.Controls.Add(Me.CHK_UseTrans)
        Me.GroupBox7.Controls.Add(Me.PAN_TRANS)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.Location = New System.Drawing.Point(3, 274)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(772, 40)
        Me.GroupBox7.TabIndex = 74
        Me.GroupBox7.TabStop = false
        Me.GroupBox7.Text = "3. Transition section "
        'CHK_UseTrans
        Me.CHK_UseTrans.AutoSize = true
        Me.CHK_UseTrans.Location = New System.Drawing.Point(7, 19)
        Me.CHK_UseTrans.Name = "CHK_UseTrans"
        Me.CHK_UseTrans.Size = New System.Drawing.Size(265, 17)
        Me.CHK_UseTrans.TabIndex = 66
        Me.CHK_UseTrans.Text = "Use Transition Section (from Jack to Main Section)"
        Me.CHK_UseTrans.UseVisualStyleBackColor = true
        'PAN_TRANS
        Me.PAN_TRANS.Controls.Add(Me.BTN_TRANS_EDIT)
        Me.PAN_TRANS.Controls.Add(Me.LAB_L5)
        Me.PAN_TRANS.Controls.Add(Me.Label13)
        Me.PAN_TRANS.Controls.Add(Me.TXT_Ltrans)
        Me.PAN_TRANS.Controls.Add(Me.Label14)
        Me.PAN_TRANS.Controls.Add(Me.TXT_TRANS)
        Me.PAN_TRANS.Location = New System.Drawing.Point(294, 6)
        Me.PAN_TRANS.Name = "PAN_TRANS"
        Me.PAN_TRANS.Size = New System.Drawing.Size(485, 35)
        Me.PAN_TRANS.TabIndex = 0
        Me.PAN_TRANS.Visible = false
        'LAB_L5
        Me.LAB_L5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_L5.Location = New System.Drawing.Point(449, 9)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L5.TabIndex = 80
        Me.LAB_L5.Text = "k"
        'Label13
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label13.Location = New System.Drawing.Point(332, 8)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(69, 16)
        Me.Label13.TabIndex = 78
        Me.Label13.Text = "Ltran"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_Ltrans
        Me.TXT_Ltrans.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_Ltrans.Location = New System.Drawing.Point(401, 6)
        Me.TXT_Ltrans.Name = "TXT_Ltrans"
        Me.TXT_Ltrans.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ltrans.TabIndex = 79
        'Label14
        Me.Label14.Location = New System.Drawing.Point(3, 6)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(114, 18)
        Me.Label14.TabIndex = 77
        Me.Label14.Text = "Transition section"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label14.Visible = false
        'TXT_TRANS
        Me.TXT_TRANS.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.TXT_TRANS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_TRANS.Enabled = false
        Me.TXT_TRANS.Location = New System.Drawing.Point(123, 6)
        Me.TXT_TRANS.Name = "TXT_TRANS"
        Me.TXT_TRANS.Size = New System.Drawing.Size(137, 20)
        Me.TXT_TRANS.TabIndex = 76
        'BTN_TRANS_EDIT
        Me.BTN_TRANS_EDIT.Id = "2878066d-8edc-4013-abec-8d578eeca756"
        Me.BTN_TRANS_EDIT.Location = New System.Drawing.Point(263, 6)
        Me.BTN_TRANS_EDIT.Name = "BTN_TRANS_EDIT"
        Me.BTN_TRANS_EDIT.Size = New System.Drawing.Size(65, 20)
        Me.BTN_TRANS_EDIT.TabIndex = 75
        Me.BTN_TRANS_EDIT.Text = "Edit"
        'GroupBox4
        Me.GroupBox4.Controls.Add(Me.BTN_JackToDabase)
        Me.GroupBox4.Controls.Add(Me.BTN_JackFromDatabase)
        Me.GroupBox4.Controls.Add(Me.Label20)
        Me.GroupBox4.Controls.Add(Me.TXT_JackDES)
        Me.GroupBox4.Controls.Add(Me.PAN_JackSecs)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Controls.Add(Me.TXT_Lpin)
        Me.GroupBox4.Controls.Add(Me.LAB_L6)
        Me.GroupBox4.Controls.Add(Me.GroupBox8)
        Me.GroupBox4.Controls.Add(Me.GroupBox6)
        Me.GroupBox4.Controls.Add(Me.GroupBox5)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.CBX_JackType)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 80)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(772, 194)
        Me.GroupBox4.TabIndex = 73
        Me.GroupBox4.TabStop = false
        Me.GroupBox4.Text = "2. Jack properties"
        'BTN_JackToDabase
        Me.BTN_JackToDabase.Id = "ac5d408f-a6f1-45df-b834-b77b3d6cc468"
        Me.BTN_JackToDabase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_JackToDabase.Location = New System.Drawing.Point(448, 9)
        Me.BTN_JackToDabase.Name = "BTN_JackToDabase"
        Me.BTN_JackToDabase.Size = New System.Drawing.Size(111, 27)
        Me.BTN_JackToDabase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_JackToDabase.SmallImages.Images"),System.Drawing.Image))})
        Me.BTN_JackToDabase.TabIndex = 87
        Me.BTN_JackToDabase.Text = "Database"
        'BTN_JackFromDatabase
        Me.BTN_JackFromDatabase.Id = "1dbdb5d7-3d23-4601-80b0-df7cda53b2a7"
        Me.BTN_JackFromDatabase.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BTN_JackFromDatabase.Location = New System.Drawing.Point(327, 9)
        Me.BTN_JackFromDatabase.Name = "BTN_JackFromDatabase"
        Me.BTN_JackFromDatabase.Size = New System.Drawing.Size(111, 27)
        Me.BTN_JackFromDatabase.SmallImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_JackFromDatabase.SmallImages.Images"),System.Drawing.Image))})
        Me.BTN_JackFromDatabase.TabIndex = 86
        Me.BTN_JackFromDatabase.Text = "Database"
        'Label20
        Me.Label20.Location = New System.Drawing.Point(32, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(123, 18)
        Me.Label20.TabIndex = 85
        Me.Label20.Text = "Designation"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label20.Visible = false
        'TXT_JackDES
        Me.TXT_JackDES.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_JackDES.Location = New System.Drawing.Point(157, 14)
        Me.TXT_JackDES.Name = "TXT_JackDES"
        Me.TXT_JackDES.Size = New System.Drawing.Size(148, 20)
        Me.TXT_JackDES.TabIndex = 84
        'PAN_JackSecs
        Me.PAN_JackSecs.Controls.Add(Me.CHK_HYDinn_Double)
        Me.PAN_JackSecs.Controls.Add(Me.Label5)
        Me.PAN_JackSecs.Controls.Add(Me.TXT_HYDout)
        Me.PAN_JackSecs.Controls.Add(Me.BTN_HYDout)
        Me.PAN_JackSecs.Controls.Add(Me.Label1)
        Me.PAN_JackSecs.Controls.Add(Me.TXT_HYDinn)
        Me.PAN_JackSecs.Controls.Add(Me.BTN_HYDinner)
        Me.PAN_JackSecs.Location = New System.Drawing.Point(328, 37)
        Me.PAN_JackSecs.Name = "PAN_JackSecs"
        Me.PAN_JackSecs.Size = New System.Drawing.Size(444, 53)
        Me.PAN_JackSecs.TabIndex = 83
        'CHK_HYDinn_Double
        Me.CHK_HYDinn_Double.AutoSize = true
        Me.CHK_HYDinn_Double.Location = New System.Drawing.Point(338, 3)
        Me.CHK_HYDinn_Double.Name = "CHK_HYDinn_Double"
        Me.CHK_HYDinn_Double.Size = New System.Drawing.Size(100, 17)
        Me.CHK_HYDinn_Double.TabIndex = 75
        Me.CHK_HYDinn_Double.Text = "Double member"
        Me.CHK_HYDinn_Double.UseVisualStyleBackColor = true
        'Label5
        Me.Label5.Location = New System.Drawing.Point(10, 31)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 18)
        Me.Label5.TabIndex = 74
        Me.Label5.Text = "Outer section"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_HYDout
        Me.TXT_HYDout.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.TXT_HYDout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_HYDout.Enabled = false
        Me.TXT_HYDout.Location = New System.Drawing.Point(118, 30)
        Me.TXT_HYDout.Name = "TXT_HYDout"
        Me.TXT_HYDout.Size = New System.Drawing.Size(151, 20)
        Me.TXT_HYDout.TabIndex = 73
        'BTN_HYDout
        Me.BTN_HYDout.Id = "2c8da6f3-cdf3-420d-8a75-dd31782b7711"
        Me.BTN_HYDout.Location = New System.Drawing.Point(272, 30)
        Me.BTN_HYDout.Name = "BTN_HYDout"
        Me.BTN_HYDout.Size = New System.Drawing.Size(63, 20)
        Me.BTN_HYDout.TabIndex = 72
        Me.BTN_HYDout.Text = "Edit"
        'Label1
        Me.Label1.Location = New System.Drawing.Point(10, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 18)
        Me.Label1.TabIndex = 71
        Me.Label1.Text = "Inner section"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_HYDinn
        Me.TXT_HYDinn.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.TXT_HYDinn.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_HYDinn.Enabled = false
        Me.TXT_HYDinn.Location = New System.Drawing.Point(118, 3)
        Me.TXT_HYDinn.Name = "TXT_HYDinn"
        Me.TXT_HYDinn.Size = New System.Drawing.Size(151, 20)
        Me.TXT_HYDinn.TabIndex = 70
        'BTN_HYDinner
        Me.BTN_HYDinner.Id = "a73d1bed-1f92-49a4-865b-a45fb421ef95"
        Me.BTN_HYDinner.Location = New System.Drawing.Point(272, 3)
        Me.BTN_HYDinner.Name = "BTN_HYDinner"
        Me.BTN_HYDinner.Size = New System.Drawing.Size(63, 20)
        Me.BTN_HYDinner.TabIndex = 69
        Me.BTN_HYDinner.Text = "Edit"
        'Label10
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label10.Location = New System.Drawing.Point(84, 67)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(173, 17)
        Me.Label10.TabIndex = 80
        Me.Label10.Text = "Offset distance to pin joint"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_Lpin
        Me.TXT_Lpin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_Lpin.Location = New System.Drawing.Point(257, 66)
        Me.TXT_Lpin.Name = "TXT_Lpin"
        Me.TXT_Lpin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Lpin.TabIndex = 81
        'LAB_L6
        Me.LAB_L6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_L6.Location = New System.Drawing.Point(305, 68)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L6.TabIndex = 82
        Me.LAB_L6.Text = "k"
        'GroupBox8
        Me.GroupBox8.Controls.Add(Me.Panel4)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox8.Location = New System.Drawing.Point(3, 142)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(766, 49)
        Me.GroupBox8.TabIndex = 79
        Me.GroupBox8.TabStop = false
        Me.GroupBox8.Text = "2.3 Outer section Moment Capacities and Dimensions"
        'Panel4
        Me.Panel4.Controls.Add(Me.LAB_L3)
        Me.Panel4.Controls.Add(Me.LAB_M2)
        Me.Panel4.Controls.Add(Me.Label9)
        Me.Panel4.Controls.Add(Me.Label11)
        Me.Panel4.Controls.Add(Me.TXT_HYD_Lout)
        Me.Panel4.Controls.Add(Me.TXT_HYDout_Mall)
        Me.Panel4.Controls.Add(Me.Label12)
        Me.Panel4.Controls.Add(Me.LAB_M1)
        Me.Panel4.Controls.Add(Me.TXT_HYDout_Mult)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(3, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(495, 30)
        Me.Panel4.TabIndex = 78
        'LAB_L3
        Me.LAB_L3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_L3.Location = New System.Drawing.Point(417, 10)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L3.TabIndex = 8
        Me.LAB_L3.Text = "k"
        'LAB_M2
        Me.LAB_M2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_M2.Location = New System.Drawing.Point(254, 9)
        Me.LAB_M2.Name = "LAB_M2"
        Me.LAB_M2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_M2.TabIndex = 4
        Me.LAB_M2.Text = "k"
        'Label9
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label9.Location = New System.Drawing.Point(300, 9)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 16)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Louter="
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'Label11
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label11.Location = New System.Drawing.Point(3, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(63, 16)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Mall="
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_HYD_Lout
        Me.TXT_HYD_Lout.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_HYD_Lout.Location = New System.Drawing.Point(369, 7)
        Me.TXT_HYD_Lout.Name = "TXT_HYD_Lout"
        Me.TXT_HYD_Lout.Size = New System.Drawing.Size(48, 20)
        Me.TXT_HYD_Lout.TabIndex = 7
        'TXT_HYDout_Mall
        Me.TXT_HYDout_Mall.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_HYDout_Mall.Location = New System.Drawing.Point(66, 7)
        Me.TXT_HYDout_Mall.Name = "TXT_HYDout_Mall"
        Me.TXT_HYDout_Mall.Size = New System.Drawing.Size(48, 20)
        Me.TXT_HYDout_Mall.TabIndex = 3
        'Label12
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label12.Location = New System.Drawing.Point(152, 8)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(54, 16)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Mult="
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'LAB_M1
        Me.LAB_M1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_M1.Location = New System.Drawing.Point(114, 9)
        Me.LAB_M1.Name = "LAB_M1"
        Me.LAB_M1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_M1.TabIndex = 5
        Me.LAB_M1.Text = "k"
        'TXT_HYDout_Mult
        Me.TXT_HYDout_Mult.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_HYDout_Mult.Location = New System.Drawing.Point(206, 7)
        Me.TXT_HYDout_Mult.Name = "TXT_HYDout_Mult"
        Me.TXT_HYDout_Mult.Size = New System.Drawing.Size(48, 20)
        Me.TXT_HYDout_Mult.TabIndex = 2
        'GroupBox6
        Me.GroupBox6.Controls.Add(Me.Panel3)
        Me.GroupBox6.Location = New System.Drawing.Point(306, 92)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(466, 49)
        Me.GroupBox6.TabIndex = 78
        Me.GroupBox6.TabStop = false
        Me.GroupBox6.Text = "2.2 Minimum and maximum lengths (jacks are adjustable)"
        'Panel3
        Me.Panel3.Controls.Add(Me.LAB_L2)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.TXT_HYD_Lmin)
        Me.Panel3.Controls.Add(Me.LAB_)
        Me.Panel3.Controls.Add(Me.LAB_L1)
        Me.Panel3.Controls.Add(Me.TXT_HYD_Lmax)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(460, 30)
        Me.Panel3.TabIndex = 78
        'LAB_L2
        Me.LAB_L2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_L2.Location = New System.Drawing.Point(254, 9)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L2.TabIndex = 4
        Me.LAB_L2.Text = "k"
        'Label8
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label8.Location = New System.Drawing.Point(3, 8)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 16)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Lmin="
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_HYD_Lmin
        Me.TXT_HYD_Lmin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_HYD_Lmin.Location = New System.Drawing.Point(66, 7)
        Me.TXT_HYD_Lmin.Name = "TXT_HYD_Lmin"
        Me.TXT_HYD_Lmin.Size = New System.Drawing.Size(48, 20)
        Me.TXT_HYD_Lmin.TabIndex = 3
        'LAB_
        Me.LAB_.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_.Location = New System.Drawing.Point(152, 8)
        Me.LAB_.Name = "LAB_"
        Me.LAB_.Size = New System.Drawing.Size(54, 16)
        Me.LAB_.TabIndex = 0
        Me.LAB_.Text = "Lmax="
        Me.LAB_.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'LAB_L1
        Me.LAB_L1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_L1.Location = New System.Drawing.Point(114, 9)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L1.TabIndex = 5
        Me.LAB_L1.Text = "k"
        'TXT_HYD_Lmax
        Me.TXT_HYD_Lmax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_HYD_Lmax.Location = New System.Drawing.Point(206, 7)
        Me.TXT_HYD_Lmax.Name = "TXT_HYD_Lmax"
        Me.TXT_HYD_Lmax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_HYD_Lmax.TabIndex = 2
        'GroupBox5
        Me.GroupBox5.Controls.Add(Me.PAN_RatedStrength)
        Me.GroupBox5.Location = New System.Drawing.Point(3, 93)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(318, 49)
        Me.GroupBox5.TabIndex = 77
        Me.GroupBox5.TabStop = false
        Me.GroupBox5.Text = "2.1 Jack design capacities"
        'PAN_RatedStrength
        Me.PAN_RatedStrength.Controls.Add(Me.LAB_F1)
        Me.PAN_RatedStrength.Controls.Add(Me.Label22)
        Me.PAN_RatedStrength.Controls.Add(Me.TXT_Fall)
        Me.PAN_RatedStrength.Controls.Add(Me.Label21)
        Me.PAN_RatedStrength.Controls.Add(Me.LAB_F2)
        Me.PAN_RatedStrength.Controls.Add(Me.TXT_Fmax)
        Me.PAN_RatedStrength.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_RatedStrength.Location = New System.Drawing.Point(3, 16)
        Me.PAN_RatedStrength.Name = "PAN_RatedStrength"
        Me.PAN_RatedStrength.Size = New System.Drawing.Size(294, 30)
        Me.PAN_RatedStrength.TabIndex = 78
        'LAB_F1
        Me.LAB_F1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_F1.Location = New System.Drawing.Point(254, 9)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F1.TabIndex = 4
        Me.LAB_F1.Text = "k"
        'Label22
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label22.Location = New System.Drawing.Point(3, 8)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(63, 16)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "Fall="
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_Fall
        Me.TXT_Fall.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_Fall.Location = New System.Drawing.Point(66, 7)
        Me.TXT_Fall.Name = "TXT_Fall"
        Me.TXT_Fall.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fall.TabIndex = 3
        'Label21
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label21.Location = New System.Drawing.Point(152, 8)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(54, 16)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "Fmax="
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'LAB_F2
        Me.LAB_F2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_F2.Location = New System.Drawing.Point(114, 9)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F2.TabIndex = 5
        Me.LAB_F2.Text = "k"
        'TXT_Fmax
        Me.TXT_Fmax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_Fmax.Location = New System.Drawing.Point(206, 7)
        Me.TXT_Fmax.Name = "TXT_Fmax"
        Me.TXT_Fmax.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Fmax.TabIndex = 2
        'Label6
        Me.Label6.Location = New System.Drawing.Point(32, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(123, 18)
        Me.Label6.TabIndex = 76
        Me.Label6.Text = "Jack type"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label6.Visible = false
        'CBX_JackType
        Me.CBX_JackType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_JackType.FormattingEnabled = true
        Me.CBX_JackType.Items.AddRange(New Object() {"Hydraulic", "Mechanical", "Not used"})
        Me.CBX_JackType.Location = New System.Drawing.Point(157, 40)
        Me.CBX_JackType.Name = "CBX_JackType"
        Me.CBX_JackType.Size = New System.Drawing.Size(148, 21)
        Me.CBX_JackType.TabIndex = 75
        'GroupBox2
        Me.GroupBox2.Controls.Add(Me.PAN_MULT2)
        Me.GroupBox2.Controls.Add(Me.CHK_UseMultBeams)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 43)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(772, 37)
        Me.GroupBox2.TabIndex = 71
        Me.GroupBox2.TabStop = false
        Me.GroupBox2.Text = "1.b Multiple beams"
        'PAN_MULT2
        Me.PAN_MULT2.Controls.Add(Me.Label3)
        Me.PAN_MULT2.Controls.Add(Me.TXT_C)
        Me.PAN_MULT2.Controls.Add(Me.TXT_LC)
        Me.PAN_MULT2.Controls.Add(Me.TXT_Nbeams)
        Me.PAN_MULT2.Controls.Add(Me.Label4)
        Me.PAN_MULT2.Location = New System.Drawing.Point(157, 13)
        Me.PAN_MULT2.Name = "PAN_MULT2"
        Me.PAN_MULT2.Size = New System.Drawing.Size(372, 25)
        Me.PAN_MULT2.TabIndex = 71
        Me.PAN_MULT2.Visible = false
        'Label3
        Me.Label3.Location = New System.Drawing.Point(289, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 70
        Me.Label3.Text = "in"
        'TXT_C
        Me.TXT_C.Location = New System.Drawing.Point(235, 3)
        Me.TXT_C.Name = "TXT_C"
        Me.TXT_C.Size = New System.Drawing.Size(48, 20)
        Me.TXT_C.TabIndex = 69
        Me.TXT_C.Text = "0"
        'TXT_LC
        Me.TXT_LC.Location = New System.Drawing.Point(107, 4)
        Me.TXT_LC.Name = "TXT_LC"
        Me.TXT_LC.Size = New System.Drawing.Size(123, 18)
        Me.TXT_LC.TabIndex = 68
        Me.TXT_LC.Text = "Clearance  C"
        Me.TXT_LC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_Nbeams
        Me.TXT_Nbeams.Location = New System.Drawing.Point(6, 2)
        Me.TXT_Nbeams.Name = "TXT_Nbeams"
        Me.TXT_Nbeams.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Nbeams.TabIndex = 66
        Me.TXT_Nbeams.Text = "0"
        'Label4
        Me.Label4.Location = New System.Drawing.Point(54, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 17)
        Me.Label4.TabIndex = 67
        Me.Label4.Text = "Beams"
        'CHK_UseMultBeams
        Me.CHK_UseMultBeams.AutoSize = true
        Me.CHK_UseMultBeams.Location = New System.Drawing.Point(7, 19)
        Me.CHK_UseMultBeams.Name = "CHK_UseMultBeams"
        Me.CHK_UseMultBeams.Size = New System.Drawing.Size(119, 17)
        Me.CHK_UseMultBeams.TabIndex = 65
        Me.CHK_UseMultBeams.Text = "Use Multiple Beams"
        Me.CHK_UseMultBeams.UseVisualStyleBackColor = true
        'GroupBox3
        Me.GroupBox3.Controls.Add(Me.BTN_FreeColor)
        Me.GroupBox3.Controls.Add(Me.TXT_MainSection)
        Me.GroupBox3.Controls.Add(Me.BTN_MainEdit)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(772, 40)
        Me.GroupBox3.TabIndex = 72
        Me.GroupBox3.TabStop = false
        Me.GroupBox3.Text = "1. Main steel section"
        'BTN_FreeColor
        Me.BTN_FreeColor.ForeColor = System.Drawing.Color.Red
        Me.BTN_FreeColor.Location = New System.Drawing.Point(603, 14)
        Me.BTN_FreeColor.Name = "BTN_FreeColor"
        Me.BTN_FreeColor.Size = New System.Drawing.Size(111, 24)
        Me.BTN_FreeColor.TabIndex = 76
        Me.BTN_FreeColor.Text = "Color"
        'TXT_MainSection
        Me.TXT_MainSection.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_MainSection.Enabled = false
        Me.TXT_MainSection.Location = New System.Drawing.Point(43, 14)
        Me.TXT_MainSection.Name = "TXT_MainSection"
        Me.TXT_MainSection.Size = New System.Drawing.Size(256, 20)
        Me.TXT_MainSection.TabIndex = 70
        'BTN_MainEdit
        Me.BTN_MainEdit.Id = "9171bc99-b8ae-4bbc-9549-95f80c39c0ee"
        Me.BTN_MainEdit.Location = New System.Drawing.Point(309, 14)
        Me.BTN_MainEdit.Name = "BTN_MainEdit"
        Me.BTN_MainEdit.Size = New System.Drawing.Size(102, 20)
        Me.BTN_MainEdit.TabIndex = 69
        Me.BTN_MainEdit.Text = "Edit"
        'TabPage2
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213,Byte),Integer), CType(CType(228,Byte),Integer), CType(CType(242,Byte),Integer))
        Me.TabPage2.Controls.Add(Me.CHK_ShowJoint)
        Me.TabPage2.Controls.Add(Me.GroupBox10)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.TXT_Lstandard)
        Me.TabPage2.Controls.Add(Me.LAB_L7)
        Me.TabPage2.Controls.Add(Me.Panel6)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(778, 420)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2. Advanced"
        'CHK_ShowJoint
        Me.CHK_ShowJoint.AutoSize = true
        Me.CHK_ShowJoint.Location = New System.Drawing.Point(442, 27)
        Me.CHK_ShowJoint.Name = "CHK_ShowJoint"
        Me.CHK_ShowJoint.Size = New System.Drawing.Size(75, 17)
        Me.CHK_ShowJoint.TabIndex = 66
        Me.CHK_ShowJoint.Text = "Show joint"
        Me.CHK_ShowJoint.UseVisualStyleBackColor = true
        'GroupBox10
        Me.GroupBox10.Controls.Add(Me.CBX_JD_END)
        Me.GroupBox10.Controls.Add(Me.CBX_JD_START)
        Me.GroupBox10.Controls.Add(Me.CBX_JD_MAIN)
        Me.GroupBox10.Controls.Add(Me.BTN_JD_END)
        Me.GroupBox10.Controls.Add(Me.BTN_JD_MAIN)
        Me.GroupBox10.Controls.Add(Me.BTN_JD_START)
        Me.GroupBox10.Controls.Add(Me.CHK_EnableEndJoint)
        Me.GroupBox10.Enabled = false
        Me.GroupBox10.Location = New System.Drawing.Point(252, 53)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(494, 342)
        Me.GroupBox10.TabIndex = 12
        Me.GroupBox10.TabStop = false
        Me.GroupBox10.Text = "Joint dimension details"
        'CBX_JD_END
        Me.CBX_JD_END.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_JD_END.Enabled = false
        Me.CBX_JD_END.FormattingEnabled = true
        Me.CBX_JD_END.Items.AddRange(New Object() {"Single pin on external flange", "Single pin on main axis", "Double pin on external flange", "External single pin on end plate", "External single pin on end plate with cut"})
        Me.CBX_JD_END.Location = New System.Drawing.Point(32, 133)
        Me.CBX_JD_END.Name = "CBX_JD_END"
        Me.CBX_JD_END.Size = New System.Drawing.Size(201, 21)
        Me.CBX_JD_END.TabIndex = 88
        Me.CBX_JD_END.Visible = false
        'CBX_JD_START
        Me.CBX_JD_START.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_JD_START.Enabled = false
        Me.CBX_JD_START.FormattingEnabled = true
        Me.CBX_JD_START.Items.AddRange(New Object() {"Single pin on external flange", "Single pin on main axis", "Double pin on external flange", "External single pin on end plate", "External single pin on end plate with cut"})
        Me.CBX_JD_START.Location = New System.Drawing.Point(29, 58)
        Me.CBX_JD_START.Name = "CBX_JD_START"
        Me.CBX_JD_START.Size = New System.Drawing.Size(201, 21)
        Me.CBX_JD_START.TabIndex = 87
        'CBX_JD_MAIN
        Me.CBX_JD_MAIN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_JD_MAIN.Enabled = false
        Me.CBX_JD_MAIN.FormattingEnabled = true
        Me.CBX_JD_MAIN.Items.AddRange(New Object() {"Single pin on external flange", "Single pin on main axis", "Double pin on external flange", "External single pin on end plate", "External single pin on end plate with cut"})
        Me.CBX_JD_MAIN.Location = New System.Drawing.Point(29, 86)
        Me.CBX_JD_MAIN.Name = "CBX_JD_MAIN"
        Me.CBX_JD_MAIN.Size = New System.Drawing.Size(201, 21)
        Me.CBX_JD_MAIN.TabIndex = 86
        'BTN_JD_END
        Me.BTN_JD_END.Id = "f4f96f20-90d4-4e1f-a851-03561f061272"
        Me.BTN_JD_END.Location = New System.Drawing.Point(236, 132)
        Me.BTN_JD_END.Name = "BTN_JD_END"
        Me.BTN_JD_END.Size = New System.Drawing.Size(126, 23)
        Me.BTN_JD_END.TabIndex = 71
        Me.BTN_JD_END.Text = "Edit End Joint"
        Me.BTN_JD_END.Visible = false
        'BTN_JD_MAIN
        Me.BTN_JD_MAIN.Id = "189083f2-0717-4c2f-bce4-7e7da1cddc5e"
        Me.BTN_JD_MAIN.Location = New System.Drawing.Point(236, 84)
        Me.BTN_JD_MAIN.Name = "BTN_JD_MAIN"
        Me.BTN_JD_MAIN.Size = New System.Drawing.Size(126, 23)
        Me.BTN_JD_MAIN.TabIndex = 70
        Me.BTN_JD_MAIN.Text = "Edit Main Joints"
        'BTN_JD_START
        Me.BTN_JD_START.Id = "0607d1b9-b311-46d9-945b-30b029429f0c"
        Me.BTN_JD_START.Location = New System.Drawing.Point(236, 56)
        Me.BTN_JD_START.Name = "BTN_JD_START"
        Me.BTN_JD_START.Size = New System.Drawing.Size(126, 23)
        Me.BTN_JD_START.TabIndex = 69
        Me.BTN_JD_START.Text = "Edit Start Joint"
        'CHK_EnableEndJoint
        Me.CHK_EnableEndJoint.AutoSize = true
        Me.CHK_EnableEndJoint.Location = New System.Drawing.Point(236, 112)
        Me.CHK_EnableEndJoint.Name = "CHK_EnableEndJoint"
        Me.CHK_EnableEndJoint.Size = New System.Drawing.Size(129, 17)
        Me.CHK_EnableEndJoint.TabIndex = 67
        Me.CHK_EnableEndJoint.Text = "Use different end joint"
        Me.CHK_EnableEndJoint.UseVisualStyleBackColor = true
        'Label16
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label16.Location = New System.Drawing.Point(249, 28)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(90, 17)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "Lstandard"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_Lstandard
        Me.TXT_Lstandard.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_Lstandard.Enabled = false
        Me.TXT_Lstandard.Location = New System.Drawing.Point(339, 27)
        Me.TXT_Lstandard.Name = "TXT_Lstandard"
        Me.TXT_Lstandard.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Lstandard.TabIndex = 10
        'LAB_L7
        Me.LAB_L7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_L7.Location = New System.Drawing.Point(387, 29)
        Me.LAB_L7.Name = "LAB_L7"
        Me.LAB_L7.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L7.TabIndex = 11
        Me.LAB_L7.Text = "k"
        'Panel6
        Me.Panel6.Controls.Add(Me.LST_STDL)
        Me.Panel6.Controls.Add(Me.Label15)
        Me.Panel6.Controls.Add(Me.BTN_AddSTDL)
        Me.Panel6.Controls.Add(Me.BTN_DEL_STDL)
        Me.Panel6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Panel6.Location = New System.Drawing.Point(52, 6)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(194, 391)
        Me.Panel6.TabIndex = 0
        'LST_STDL
        Me.LST_STDL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_STDL.Enabled = false
        Me.LST_STDL.FormattingEnabled = true
        Me.LST_STDL.Location = New System.Drawing.Point(0, 21)
        Me.LST_STDL.Name = "LST_STDL"
        Me.LST_STDL.Size = New System.Drawing.Size(194, 306)
        Me.LST_STDL.TabIndex = 1
        'Label15
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label15.Location = New System.Drawing.Point(0, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(194, 21)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Standard main section lengths"
        'BTN_AddSTDL
        Me.BTN_AddSTDL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AddSTDL.Id = "d538f38a-bd07-49ae-9bcf-b8dd67e93580"
        Me.BTN_AddSTDL.Location = New System.Drawing.Point(0, 327)
        Me.BTN_AddSTDL.Name = "BTN_AddSTDL"
        Me.BTN_AddSTDL.Size = New System.Drawing.Size(194, 32)
        Me.BTN_AddSTDL.TabIndex = 7
        Me.BTN_AddSTDL.Text = "Add New Standard Length"
        Me.BTN_AddSTDL.WordWrap = true
        'BTN_DEL_STDL
        Me.BTN_DEL_STDL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DEL_STDL.Id = "0f46dda4-e8cd-4ef8-8cd3-d5431af10dcd"
        Me.BTN_DEL_STDL.Location = New System.Drawing.Point(0, 359)
        Me.BTN_DEL_STDL.Name = "BTN_DEL_STDL"
        Me.BTN_DEL_STDL.Size = New System.Drawing.Size(194, 32)
        Me.BTN_DEL_STDL.TabIndex = 8
        Me.BTN_DEL_STDL.Text = "Delete Standard Length"
        Me.BTN_DEL_STDL.WordWrap = true
        'ErrorProvider1
        Me.ErrorProvider1.ContainerControl = Me
        'Label17
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label17.Location = New System.Drawing.Point(163, 306)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(24, 17)
        Me.Label17.TabIndex = 16
        Me.Label17.Text = "k"
        'Panel8
        Me.Panel8.Controls.Add(Me.GroupBox12)
        Me.Panel8.Controls.Add(Me.GroupBox11)
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel8.Location = New System.Drawing.Point(3, 16)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(766, 45)
        Me.Panel8.TabIndex = 81
        'PAN_JOINT_VCAP
        Me.PAN_JOINT_VCAP.Controls.Add(Me.LAB_F3)
        Me.PAN_JOINT_VCAP.Controls.Add(Me.Label26)
        Me.PAN_JOINT_VCAP.Controls.Add(Me.TXT_VCAP_JALL)
        Me.PAN_JOINT_VCAP.Controls.Add(Me.Label27)
        Me.PAN_JOINT_VCAP.Controls.Add(Me.LAB_F4)
        Me.PAN_JOINT_VCAP.Controls.Add(Me.TXT_VCAP_JULT)
        Me.PAN_JOINT_VCAP.Location = New System.Drawing.Point(305, 61)
        Me.PAN_JOINT_VCAP.Name = "PAN_JOINT_VCAP"
        Me.PAN_JOINT_VCAP.Size = New System.Drawing.Size(313, 30)
        Me.PAN_JOINT_VCAP.TabIndex = 82
        Me.PAN_JOINT_VCAP.Visible = false
        'LAB_F3
        Me.LAB_F3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_F3.Location = New System.Drawing.Point(259, 9)
        Me.LAB_F3.Name = "LAB_F3"
        Me.LAB_F3.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F3.TabIndex = 4
        Me.LAB_F3.Text = "k"
        'Label26
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label26.Location = New System.Drawing.Point(8, 8)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(63, 16)
        Me.Label26.TabIndex = 1
        Me.Label26.Text = "Vall="
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'TXT_VCAP_JALL
        Me.TXT_VCAP_JALL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_VCAP_JALL.Location = New System.Drawing.Point(71, 7)
        Me.TXT_VCAP_JALL.Name = "TXT_VCAP_JALL"
        Me.TXT_VCAP_JALL.Size = New System.Drawing.Size(48, 20)
        Me.TXT_VCAP_JALL.TabIndex = 3
        'Label27
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.Label27.Location = New System.Drawing.Point(157, 8)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(54, 16)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Vult="
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'LAB_F4
        Me.LAB_F4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0,Byte))
        Me.LAB_F4.Location = New System.Drawing.Point(119, 9)
        Me.LAB_F4.Name = "LAB_F4"
        Me.LAB_F4.Size = New System.Drawing.Size(32, 16)
        Me.LAB_F4.TabIndex = 5
        Me.LAB_F4.Text = "k"
        'TXT_VCAP_JULT
        Me.TXT_VCAP_JULT.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.TXT_VCAP_JULT.Location = New System.Drawing.Point(211, 7)
        Me.TXT_VCAP_JULT.Name = "TXT_VCAP_JULT"
        Me.TXT_VCAP_JULT.Size = New System.Drawing.Size(48, 20)
        Me.TXT_VCAP_JULT.TabIndex = 2
        'CHK_SpecifyJointShearCap
        Me.CHK_SpecifyJointShearCap.AutoSize = true
        Me.CHK_SpecifyJointShearCap.Location = New System.Drawing.Point(7, 67)
        Me.CHK_SpecifyJointShearCap.Name = "CHK_SpecifyJointShearCap"
        Me.CHK_SpecifyJointShearCap.Size = New System.Drawing.Size(155, 17)
        Me.CHK_SpecifyJointShearCap.TabIndex = 83
        Me.CHK_SpecifyJointShearCap.Text = "Specify joint shear capacity"
        Me.CHK_SpecifyJointShearCap.UseVisualStyleBackColor = true
        'FRM_HydraulicWaler
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213,Byte),Integer), CType(CType(228,Byte),Integer), CType(CType(242,Byte),Integer))
        Me.ClientSize = New System.Drawing.Size(876, 505)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "FRM_HydraulicWaler"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.Text = "Hydraulic Waler Sections"
        Me.GroupBox1.ResumeLayout(false)
        Me.Panel1.ResumeLayout(false)
        Me.Panel2.ResumeLayout(false)
        Me.Panel2.PerformLayout
        Me.TabControl1.ResumeLayout(false)
        Me.TabPage1.ResumeLayout(false)
        Me.GroupBox9.ResumeLayout(false)
        Me.GroupBox9.PerformLayout
        Me.GroupBox12.ResumeLayout(false)
        Me.Panel7.ResumeLayout(false)
        Me.Panel7.PerformLayout
        Me.GroupBox11.ResumeLayout(false)
        Me.Panel5.ResumeLayout(false)
        Me.Panel5.PerformLayout
        Me.GroupBox7.ResumeLayout(false)
        Me.GroupBox7.PerformLayout
        Me.PAN_TRANS.ResumeLayout(false)
        Me.PAN_TRANS.PerformLayout
        Me.GroupBox4.ResumeLayout(false)
        Me.GroupBox4.PerformLayout
        Me.PAN_JackSecs.ResumeLayout(false)
        Me.PAN_JackSecs.PerformLayout
        Me.GroupBox8.ResumeLayout(false)
        Me.Panel4.ResumeLayout(false)
        Me.Panel4.PerformLayout
        Me.GroupBox6.ResumeLayout(false)
        Me.Panel3.ResumeLayout(false)
        Me.Panel3.PerformLayout
        Me.GroupBox5.ResumeLayout(false)
        Me.PAN_RatedStrength.ResumeLayout(false)
        Me.PAN_RatedStrength.PerformLayout
        Me.GroupBox2.ResumeLayout(false)
        Me.GroupBox2.PerformLayout
        Me.PAN_MULT2.ResumeLayout(false)
        Me.PAN_MULT2.PerformLayout
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.TabPage2.ResumeLayout(false)
        Me.TabPage2.PerformLayout
        Me.GroupBox10.ResumeLayout(false)
        Me.GroupBox10.PerformLayout
        Me.Panel6.ResumeLayout(false)
        CType(Me.ErrorProvider1,System.ComponentModel.ISupportInitialize).EndInit
        Me.Panel8.ResumeLayout(false)
        Me.PAN_JOINT_VCAP.ResumeLayout(false)
        Me.PAN_JOINT_VCAP.PerformLayout
        Me.ResumeLayout(false)

End Sub

End Class
End Namespace
