Namespace DEEPEX2014
Partial Class FRM_HelicalPileSupport
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.LAB_Windex = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_ShowCalcs = New System.Windows.Forms.Button()
        Me.CHK_ApplyToALL = New Elegant.Ui.CheckBox()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.CNTM_LuV = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.VerySoftSoilLu20FtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SoftSoilLu15FtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MediumSoilLuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VeryStiffSoilLu5FtToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CNTM_kUnbraced = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CantileverK20ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SimpleBeamK10ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PartiallyFixedK085ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FixedEndsK065ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPageLateral = New System.Windows.Forms.TabPage()
        Me.CVP_LATERAL = New correlationControl.CorrelationValuePicker()
        Me.DGV_LAT = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Mom = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.CVP_PY = New correlationControl.CorrelationValuePicker()
        Me.DGV_Py = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage_E = New System.Windows.Forms.TabPage()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_DEPTH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_CAP_COMP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CAP_TENSION = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.EfgGroupBox15 = New System.Windows.Forms.GroupBox()
        Me.LAB_L12 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TXT_LuResult = New System.Windows.Forms.Label()
        Me.GRB_Tloss = New System.Windows.Forms.GroupBox()
        Me.PAN_LossZinc = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_lossZinc = New System.Windows.Forms.Label()
        Me.LAB_PROT = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_lossSteel = New System.Windows.Forms.Label()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.TXT_STR_Calc = New System.Windows.Forms.Label()
        Me.LAB_FS_STRused = New System.Windows.Forms.Label()
        Me.LAB_FS_STR = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.LAB_F5 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TXT_PallSTR = New System.Windows.Forms.Label()
        Me.TXT_PultSTR = New System.Windows.Forms.Label()
        Me.LAB_F7 = New System.Windows.Forms.Label()
        Me.LAB_M3 = New System.Windows.Forms.Label()
        Me.LAB_M2 = New System.Windows.Forms.Label()
        Me.LAB_MxALL = New System.Windows.Forms.Label()
        Me.LAB_MxULT = New System.Windows.Forms.Label()
        Me.TXT_MxULT = New System.Windows.Forms.Label()
        Me.TXT_MxALL = New System.Windows.Forms.Label()
        Me.DGV_PLATE_XML = New System.Windows.Forms.DataGridView()
        Me.COL_PL_XML = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.EfgGroupBox14 = New System.Windows.Forms.GroupBox()
        Me.LabelM1 = New System.Windows.Forms.Label()
        Me.TXT_Torque = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TXT_PallGEOten = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_F8 = New System.Windows.Forms.Label()
        Me.LAB_F10 = New System.Windows.Forms.Label()
        Me.TXT_PultGEOten = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_GeoCalc = New System.Windows.Forms.Label()
        Me.LAB_FSgeoUSED = New System.Windows.Forms.Label()
        Me.LAB_FSgeo = New System.Windows.Forms.Label()
        Me.TXT_PallGEO = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.LAB_F6 = New System.Windows.Forms.Label()
        Me.LAB_F4 = New System.Windows.Forms.Label()
        Me.TXT_PultGEO = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.EfgGroupBox13 = New System.Windows.Forms.GroupBox()
        Me.TXT_StressCheck = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LAB_F2 = New System.Windows.Forms.Label()
        Me.LAB_F3 = New System.Windows.Forms.Label()
        Me.TXT_Pall = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TXT_Pult = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.EfgGroupBox6 = New System.Windows.Forms.GroupBox()
        Me.LAB_MUC1 = New System.Windows.Forms.Label()
        Me.LAB_M12 = New System.Windows.Forms.Label()
        Me.TXT_MuC = New System.Windows.Forms.Label()
        Me.LAB_M1 = New System.Windows.Forms.Label()
        Me.label121 = New System.Windows.Forms.Label()
        Me.TXT_Flat = New System.Windows.Forms.Label()
        Me.TXT_M = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_Paxial = New System.Windows.Forms.Label()
        Me.LAB_F9 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_FL2 = New System.Windows.Forms.Label()
        Me.TXT_FlatLF = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PAN_COR = New System.Windows.Forms.Panel()
        Me.GRB_Galvanize = New System.Windows.Forms.GroupBox()
        Me.LAB_PROT1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Tprotect = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBX_ProtectType = New System.Windows.Forms.ComboBox()
        Me.CHK_IncludeCorrosion = New Elegant.Ui.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GRB_Unbraced = New System.Windows.Forms.GroupBox()
        Me.CHK_UnbracedMainShaft = New System.Windows.Forms.CheckBox()
        Me.BTN_kUnbraced = New Elegant.Ui.Button()
        Me.TXT_kUnbraced = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.BTN_ToolLuV = New Elegant.Ui.Button()
        Me.LAB_L10 = New System.Windows.Forms.Label()
        Me.LAB_L9 = New System.Windows.Forms.Label()
        Me.TXT_LuV = New System.Windows.Forms.TextBox()
        Me.CHK_UserUnbraced = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TXT_LuH = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.EfgGroupBox10 = New System.Windows.Forms.GroupBox()
        Me.RB_PrestALL = New System.Windows.Forms.RadioButton()
        Me.RB_PrestThisStage = New System.Windows.Forms.RadioButton()
        Me.TXT_Pr1 = New System.Windows.Forms.TextBox()
        Me.TXT_Pr2 = New System.Windows.Forms.TextBox()
        Me.RB_PrestFromTo = New System.Windows.Forms.RadioButton()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.Slider2 = New System.Windows.Forms.TrackBar()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.ScaleToFit = New System.Windows.Forms.CheckBox()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.EfgGroupBox8 = New System.Windows.Forms.GroupBox()
        Me.CBX_Permanent = New System.Windows.Forms.ComboBox()
        Me.CHK_Active = New Elegant.Ui.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PAN_ShaftGrout = New System.Windows.Forms.Panel()
        Me.PAN_ShaftGroutL = New System.Windows.Forms.Panel()
        Me.LAB_GROUT1 = New System.Windows.Forms.Label()
        Me.LAB_L22 = New System.Windows.Forms.Label()
        Me.TXT_ShaftGrout_Offset = New System.Windows.Forms.TextBox()
        Me.CHK_ShaftGroutLimitLength = New Elegant.Ui.CheckBox()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.TXT_Dgrout = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CHK_ShaftIsGrouted = New Elegant.Ui.CheckBox()
        Me.EfgGroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GRB_5 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_Angle = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GRB_3 = New System.Windows.Forms.GroupBox()
        Me.PAN_Y2 = New System.Windows.Forms.Panel()
        Me.LAB_L21 = New System.Windows.Forms.Label()
        Me.TXT_Y2 = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.GRB_4 = New System.Windows.Forms.GroupBox()
        Me.GRB_ExternalPipe = New System.Windows.Forms.GroupBox()
        Me.LAB_L23 = New System.Windows.Forms.Label()
        Me.TXT_Lexternal = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Lfix = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_Lfree = New System.Windows.Forms.TextBox()
        Me.EfgGroupBox5 = New System.Windows.Forms.GroupBox()
        Me.RBTN_EditSection = New Elegant.Ui.Button()
        Me.CBX_Index = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.HsectionType = New System.Windows.Forms.ComboBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DGV_L = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DGV_Section = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DGV_Edit = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.NonPrismatic = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PAN_ROTATION = New System.Windows.Forms.Panel()
        Me.PAN_OFF1 = New System.Windows.Forms.Panel()
        Me.LAB_L31 = New System.Windows.Forms.Label()
        Me.TXT_Loff1 = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TXT_Rotation = New System.Windows.Forms.TextBox()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LAB_L27 = New System.Windows.Forms.Label()
        Me.NH_TXT_Lfix = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.LAB_L26 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.NH_TXT_Lfree = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.NH_TXT_Angle = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.PAN_Y1 = New System.Windows.Forms.Panel()
        Me.LAB_L29 = New System.Windows.Forms.Label()
        Me.TXT_Y1 = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.LAB_L25 = New System.Windows.Forms.Label()
        Me.LAB_L24 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.NH_TXT_X = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.NH_TXT_Z = New System.Windows.Forms.TextBox()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.PAN_PileTypeMethod = New System.Windows.Forms.Panel()
        Me.PAN_DrivenTypes = New System.Windows.Forms.Panel()
        Me.CHK_TipIsPlugged = New System.Windows.Forms.CheckBox()
        Me.CBX_DrivenConcType = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.CBX_PileTypeMethod = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.NHsectionType = New System.Windows.Forms.ComboBox()
        Me.PAN_CAISSON = New System.Windows.Forms.Panel()
        Me.BTN_EditBell = New System.Windows.Forms.Button()
        Me.CHK_UseBell = New System.Windows.Forms.CheckBox()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.PAN_ADDITIONAL = New System.Windows.Forms.Panel()
        Me.PAN_SPACING = New System.Windows.Forms.Panel()
        Me.LAB_L15 = New System.Windows.Forms.Label()
        Me.TXT_Spacing = New System.Windows.Forms.TextBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.CHK_IsFixed = New System.Windows.Forms.CheckBox()
        Me.TXT_PileName = New System.Windows.Forms.TextBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.BTN_Connectors = New System.Windows.Forms.Button()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.CNTM_LuV.SuspendLayout()
        Me.CNTM_kUnbraced.SuspendLayout()
        Me.TabPageLateral.SuspendLayout()
        CType(Me.DGV_LAT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.DGV_Py, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage_E.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.EfgGroupBox15.SuspendLayout()
        Me.GRB_Tloss.SuspendLayout()
        Me.PAN_LossZinc.SuspendLayout()
        CType(Me.DGV_PLATE_XML, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EfgGroupBox14.SuspendLayout()
        Me.EfgGroupBox13.SuspendLayout()
        Me.EfgGroupBox6.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_COR.SuspendLayout()
        Me.GRB_Galvanize.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GRB_Unbraced.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.EfgGroupBox10.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        CType(Me.Slider2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox8.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox7.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox18.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.EfgGroupBox8.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_ShaftGrout.SuspendLayout()
        Me.PAN_ShaftGroutL.SuspendLayout()
        Me.EfgGroupBox1.SuspendLayout()
        Me.GRB_5.SuspendLayout()
        Me.GRB_3.SuspendLayout()
        Me.PAN_Y2.SuspendLayout()
        Me.GRB_4.SuspendLayout()
        Me.GRB_ExternalPipe.SuspendLayout()
        Me.EfgGroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox12.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.PAN_ROTATION.SuspendLayout()
        Me.PAN_OFF1.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.PAN_Y1.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.PAN_PileTypeMethod.SuspendLayout()
        Me.PAN_DrivenTypes.SuspendLayout()
        Me.PAN_CAISSON.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.PAN_ADDITIONAL.SuspendLayout()
        Me.PAN_SPACING.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'LAB_Windex
        '
        Me.LAB_Windex.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_Windex.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LAB_Windex.Location = New System.Drawing.Point(36, 3)
        Me.LAB_Windex.Name = "LAB_Windex"
        Me.LAB_Windex.Size = New System.Drawing.Size(136, 25)
        Me.LAB_Windex.TabIndex = 43
        Me.LAB_Windex.Text = "Wall Index: "
        Me.LAB_Windex.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_ShowCalcs)
        Me.Panel1.Controls.Add(Me.CHK_ApplyToALL)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.LAB_Windex)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 565)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(988, 32)
        Me.Panel1.TabIndex = 1
        '
        'BTN_ShowCalcs
        '
        Me.BTN_ShowCalcs.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_ShowCalcs.Location = New System.Drawing.Point(170, 0)
        Me.BTN_ShowCalcs.Name = "BTN_ShowCalcs"
        Me.BTN_ShowCalcs.Size = New System.Drawing.Size(136, 32)
        Me.BTN_ShowCalcs.TabIndex = 48
        Me.BTN_ShowCalcs.Text = "Show full calculations"
        Me.BTN_ShowCalcs.UseVisualStyleBackColor = False
        '
        'CHK_ApplyToALL
        '
        Me.CHK_ApplyToALL.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_ApplyToALL.Id = "270a4b31-0d43-4de7-9226-a9ab8c316a08"
        Me.CHK_ApplyToALL.Location = New System.Drawing.Point(0, 0)
        Me.CHK_ApplyToALL.Name = "CHK_ApplyToALL"
        Me.CHK_ApplyToALL.Size = New System.Drawing.Size(156, 32)
        Me.CHK_ApplyToALL.TabIndex = 47
        Me.CHK_ApplyToALL.Text = "Apply to all design sections"
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(819, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(894, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(913, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'CNTM_LuV
        '
        Me.CNTM_LuV.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VerySoftSoilLu20FtToolStripMenuItem, Me.SoftSoilLu15FtToolStripMenuItem, Me.MediumSoilLuToolStripMenuItem, Me.VeryStiffSoilLu5FtToolStripMenuItem})
        Me.CNTM_LuV.Name = "CNTM_LuV"
        Me.CNTM_LuV.Size = New System.Drawing.Size(200, 92)
        '
        'VerySoftSoilLu20FtToolStripMenuItem
        '
        Me.VerySoftSoilLu20FtToolStripMenuItem.Name = "VerySoftSoilLu20FtToolStripMenuItem"
        Me.VerySoftSoilLu20FtToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.VerySoftSoilLu20FtToolStripMenuItem.Tag = "12"
        Me.VerySoftSoilLu20FtToolStripMenuItem.Text = "Very soft soil   Lu= 12 ft"
        '
        'SoftSoilLu15FtToolStripMenuItem
        '
        Me.SoftSoilLu15FtToolStripMenuItem.Name = "SoftSoilLu15FtToolStripMenuItem"
        Me.SoftSoilLu15FtToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.SoftSoilLu15FtToolStripMenuItem.Tag = "10"
        Me.SoftSoilLu15FtToolStripMenuItem.Text = "Soft soil           Lu= 10 ft"
        '
        'MediumSoilLuToolStripMenuItem
        '
        Me.MediumSoilLuToolStripMenuItem.Name = "MediumSoilLuToolStripMenuItem"
        Me.MediumSoilLuToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.MediumSoilLuToolStripMenuItem.Tag = "7.5"
        Me.MediumSoilLuToolStripMenuItem.Text = "Medium soil   Lu= 7.5 ft"
        '
        'VeryStiffSoilLu5FtToolStripMenuItem
        '
        Me.VeryStiffSoilLu5FtToolStripMenuItem.Name = "VeryStiffSoilLu5FtToolStripMenuItem"
        Me.VeryStiffSoilLu5FtToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.VeryStiffSoilLu5FtToolStripMenuItem.Tag = "5"
        Me.VeryStiffSoilLu5FtToolStripMenuItem.Text = "Firm soil          Lu= 5 ft"
        '
        'CNTM_kUnbraced
        '
        Me.CNTM_kUnbraced.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CantileverK20ToolStripMenuItem, Me.SimpleBeamK10ToolStripMenuItem, Me.PartiallyFixedK085ToolStripMenuItem, Me.FixedEndsK065ToolStripMenuItem})
        Me.CNTM_kUnbraced.Name = "CNTM_kUnbraced"
        Me.CNTM_kUnbraced.Size = New System.Drawing.Size(193, 92)
        '
        'CantileverK20ToolStripMenuItem
        '
        Me.CantileverK20ToolStripMenuItem.Name = "CantileverK20ToolStripMenuItem"
        Me.CantileverK20ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.CantileverK20ToolStripMenuItem.Tag = "2"
        Me.CantileverK20ToolStripMenuItem.Text = "Cantilever        k= 2.0"
        '
        'SimpleBeamK10ToolStripMenuItem
        '
        Me.SimpleBeamK10ToolStripMenuItem.Name = "SimpleBeamK10ToolStripMenuItem"
        Me.SimpleBeamK10ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.SimpleBeamK10ToolStripMenuItem.Tag = "1"
        Me.SimpleBeamK10ToolStripMenuItem.Text = "Simple beam   k= 1.0"
        '
        'PartiallyFixedK085ToolStripMenuItem
        '
        Me.PartiallyFixedK085ToolStripMenuItem.Name = "PartiallyFixedK085ToolStripMenuItem"
        Me.PartiallyFixedK085ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.PartiallyFixedK085ToolStripMenuItem.Tag = "0.85"
        Me.PartiallyFixedK085ToolStripMenuItem.Text = "Partially fixed   k= 0.85"
        '
        'FixedEndsK065ToolStripMenuItem
        '
        Me.FixedEndsK065ToolStripMenuItem.Name = "FixedEndsK065ToolStripMenuItem"
        Me.FixedEndsK065ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.FixedEndsK065ToolStripMenuItem.Tag = "0.65"
        Me.FixedEndsK065ToolStripMenuItem.Text = "Fixed ends        k=0.65"
        '
        'TabPageLateral
        '
        Me.TabPageLateral.Controls.Add(Me.CVP_LATERAL)
        Me.TabPageLateral.Controls.Add(Me.DGV_LAT)
        Me.TabPageLateral.Location = New System.Drawing.Point(4, 22)
        Me.TabPageLateral.Name = "TabPageLateral"
        Me.TabPageLateral.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageLateral.Size = New System.Drawing.Size(980, 539)
        Me.TabPageLateral.TabIndex = 6
        Me.TabPageLateral.Text = "Lateral"
        Me.TabPageLateral.UseVisualStyleBackColor = True
        '
        'CVP_LATERAL
        '
        Me.CVP_LATERAL.CurveSelectorVisible = False
        Me.CVP_LATERAL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVP_LATERAL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CVP_LATERAL.GraphTitle = "Lateral P-y pile response"
        Me.CVP_LATERAL.Location = New System.Drawing.Point(251, 3)
        Me.CVP_LATERAL.Margin = New System.Windows.Forms.Padding(4)
        Me.CVP_LATERAL.MinimumSize = New System.Drawing.Size(700, 400)
        Me.CVP_LATERAL.Name = "CVP_LATERAL"
        Me.CVP_LATERAL.Size = New System.Drawing.Size(726, 533)
        Me.CVP_LATERAL.SymbolSize = 5
        Me.CVP_LATERAL.TabIndex = 26
        Me.CVP_LATERAL.titleReadOnly = True
        Me.CVP_LATERAL.XAxisTitle = "lateral displacement at top"
        Me.CVP_LATERAL.YAxisTitle = "Lateral pile load"
        '
        'DGV_LAT
        '
        Me.DGV_LAT.AllowUserToAddRows = False
        Me.DGV_LAT.AllowUserToDeleteRows = False
        Me.DGV_LAT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_LAT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4, Me.DataGridViewTextBoxColumn3, Me.COL_Mom})
        Me.DGV_LAT.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_LAT.Location = New System.Drawing.Point(3, 3)
        Me.DGV_LAT.Name = "DGV_LAT"
        Me.DGV_LAT.Size = New System.Drawing.Size(248, 533)
        Me.DGV_LAT.TabIndex = 25
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "Displacement"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 60
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Lateral Load"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 60
        '
        'COL_Mom
        '
        Me.COL_Mom.HeaderText = "Moment"
        Me.COL_Mom.Name = "COL_Mom"
        Me.COL_Mom.Width = 60
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.CVP_PY)
        Me.TabPage5.Controls.Add(Me.DGV_Py)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(980, 539)
        Me.TabPage5.TabIndex = 5
        Me.TabPage5.Text = "P-y"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'CVP_PY
        '
        Me.CVP_PY.CurveSelectorVisible = False
        Me.CVP_PY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVP_PY.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CVP_PY.GraphTitle = "Axial P-Y pile response in compression"
        Me.CVP_PY.Location = New System.Drawing.Point(251, 3)
        Me.CVP_PY.Margin = New System.Windows.Forms.Padding(4)
        Me.CVP_PY.MinimumSize = New System.Drawing.Size(700, 400)
        Me.CVP_PY.Name = "CVP_PY"
        Me.CVP_PY.Size = New System.Drawing.Size(726, 533)
        Me.CVP_PY.SymbolSize = 5
        Me.CVP_PY.TabIndex = 24
        Me.CVP_PY.titleReadOnly = True
        Me.CVP_PY.XAxisTitle = "Axial pile load P"
        Me.CVP_PY.YAxisTitle = "Pile head settlement y"
        '
        'DGV_Py
        '
        Me.DGV_Py.AllowUserToAddRows = False
        Me.DGV_Py.AllowUserToDeleteRows = False
        Me.DGV_Py.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Py.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        Me.DGV_Py.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_Py.Location = New System.Drawing.Point(3, 3)
        Me.DGV_Py.Name = "DGV_Py"
        Me.DGV_Py.Size = New System.Drawing.Size(248, 533)
        Me.DGV_Py.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Load"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Settlement"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'TabPage_E
        '
        Me.TabPage_E.Controls.Add(Me.DGV)
        Me.TabPage_E.Location = New System.Drawing.Point(4, 22)
        Me.TabPage_E.Name = "TabPage_E"
        Me.TabPage_E.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage_E.Size = New System.Drawing.Size(980, 539)
        Me.TabPage_E.TabIndex = 4
        Me.TabPage_E.Text = "E. with Depth"
        Me.TabPage_E.UseVisualStyleBackColor = True
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_DEPTH, Me.COL_CAP_COMP, Me.CAP_TENSION})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 3)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(974, 533)
        Me.DGV.TabIndex = 0
        '
        'COL_DEPTH
        '
        Me.COL_DEPTH.HeaderText = "Depth"
        Me.COL_DEPTH.Name = "COL_DEPTH"
        Me.COL_DEPTH.ReadOnly = True
        '
        'COL_CAP_COMP
        '
        Me.COL_CAP_COMP.HeaderText = "Compression cap"
        Me.COL_CAP_COMP.Name = "COL_CAP_COMP"
        Me.COL_CAP_COMP.ReadOnly = True
        '
        'CAP_TENSION
        '
        Me.CAP_TENSION.HeaderText = "Tension capacity"
        Me.CAP_TENSION.Name = "CAP_TENSION"
        Me.CAP_TENSION.ReadOnly = True
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.EfgGroupBox15)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox14)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox13)
        Me.TabPage3.Controls.Add(Me.EfgGroupBox6)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(980, 539)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "D. Results"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'EfgGroupBox15
        '
        Me.EfgGroupBox15.Controls.Add(Me.LAB_L12)
        Me.EfgGroupBox15.Controls.Add(Me.Label23)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_LuResult)
        Me.EfgGroupBox15.Controls.Add(Me.GRB_Tloss)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_STR_Calc)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_FS_STRused)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_FS_STR)
        Me.EfgGroupBox15.Controls.Add(Me.Label29)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_F5)
        Me.EfgGroupBox15.Controls.Add(Me.Label25)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_PallSTR)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_PultSTR)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_F7)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_M3)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_M2)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_MxALL)
        Me.EfgGroupBox15.Controls.Add(Me.LAB_MxULT)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_MxULT)
        Me.EfgGroupBox15.Controls.Add(Me.TXT_MxALL)
        Me.EfgGroupBox15.Controls.Add(Me.DGV_PLATE_XML)
        Me.EfgGroupBox15.Dock = System.Windows.Forms.DockStyle.Left
        Me.EfgGroupBox15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox15.Location = New System.Drawing.Point(200, 110)
        Me.EfgGroupBox15.Name = "EfgGroupBox15"
        Me.EfgGroupBox15.Size = New System.Drawing.Size(268, 429)
        Me.EfgGroupBox15.TabIndex = 13
        Me.EfgGroupBox15.TabStop = False
        Me.EfgGroupBox15.Text = "3.2 Structural Capacity"
        '
        'LAB_L12
        '
        Me.LAB_L12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L12.Location = New System.Drawing.Point(117, 86)
        Me.LAB_L12.Name = "LAB_L12"
        Me.LAB_L12.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L12.TabIndex = 43
        Me.LAB_L12.Text = "ft"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(15, 87)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(48, 16)
        Me.Label23.TabIndex = 41
        Me.Label23.Text = "Lu="
        '
        'TXT_LuResult
        '
        Me.TXT_LuResult.Location = New System.Drawing.Point(61, 85)
        Me.TXT_LuResult.Name = "TXT_LuResult"
        Me.TXT_LuResult.Size = New System.Drawing.Size(56, 16)
        Me.TXT_LuResult.TabIndex = 42
        Me.TXT_LuResult.Text = "N/C"
        Me.TXT_LuResult.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_Tloss
        '
        Me.GRB_Tloss.Controls.Add(Me.PAN_LossZinc)
        Me.GRB_Tloss.Controls.Add(Me.Label6)
        Me.GRB_Tloss.Controls.Add(Me.TXT_lossSteel)
        Me.GRB_Tloss.Controls.Add(Me.LAB_DX2)
        Me.GRB_Tloss.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_Tloss.Location = New System.Drawing.Point(3, 335)
        Me.GRB_Tloss.Name = "GRB_Tloss"
        Me.GRB_Tloss.Size = New System.Drawing.Size(175, 55)
        Me.GRB_Tloss.TabIndex = 40
        Me.GRB_Tloss.TabStop = False
        Me.GRB_Tloss.Text = "Corrosion loss"
        '
        'PAN_LossZinc
        '
        Me.PAN_LossZinc.Controls.Add(Me.Label14)
        Me.PAN_LossZinc.Controls.Add(Me.TXT_lossZinc)
        Me.PAN_LossZinc.Controls.Add(Me.LAB_PROT)
        Me.PAN_LossZinc.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_LossZinc.Location = New System.Drawing.Point(3, 16)
        Me.PAN_LossZinc.Name = "PAN_LossZinc"
        Me.PAN_LossZinc.Size = New System.Drawing.Size(169, 20)
        Me.PAN_LossZinc.TabIndex = 43
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(0, 4)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(67, 14)
        Me.Label14.TabIndex = 43
        Me.Label14.Text = "zinc="
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_lossZinc
        '
        Me.TXT_lossZinc.Location = New System.Drawing.Point(65, 4)
        Me.TXT_lossZinc.Name = "TXT_lossZinc"
        Me.TXT_lossZinc.Size = New System.Drawing.Size(56, 16)
        Me.TXT_lossZinc.TabIndex = 44
        Me.TXT_lossZinc.Text = "N/C"
        Me.TXT_lossZinc.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_PROT
        '
        Me.LAB_PROT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_PROT.Location = New System.Drawing.Point(123, 6)
        Me.LAB_PROT.Name = "LAB_PROT"
        Me.LAB_PROT.Size = New System.Drawing.Size(40, 13)
        Me.LAB_PROT.TabIndex = 45
        Me.LAB_PROT.Text = "k"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(67, 14)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "steel="
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_lossSteel
        '
        Me.TXT_lossSteel.Location = New System.Drawing.Point(68, 37)
        Me.TXT_lossSteel.Name = "TXT_lossSteel"
        Me.TXT_lossSteel.Size = New System.Drawing.Size(56, 16)
        Me.TXT_lossSteel.TabIndex = 41
        Me.TXT_lossSteel.Text = "N/C"
        Me.TXT_lossSteel.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX2
        '
        Me.LAB_DX2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_DX2.Location = New System.Drawing.Point(126, 39)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(40, 13)
        Me.LAB_DX2.TabIndex = 42
        Me.LAB_DX2.Text = "k"
        '
        'TXT_STR_Calc
        '
        Me.TXT_STR_Calc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_STR_Calc.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TXT_STR_Calc.Location = New System.Drawing.Point(3, 390)
        Me.TXT_STR_Calc.Name = "TXT_STR_Calc"
        Me.TXT_STR_Calc.Size = New System.Drawing.Size(175, 36)
        Me.TXT_STR_Calc.TabIndex = 39
        Me.TXT_STR_Calc.Text = "N/A"
        '
        'LAB_FS_STRused
        '
        Me.LAB_FS_STRused.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_FS_STRused.Location = New System.Drawing.Point(115, 113)
        Me.LAB_FS_STRused.Name = "LAB_FS_STRused"
        Me.LAB_FS_STRused.Size = New System.Drawing.Size(56, 20)
        Me.LAB_FS_STRused.TabIndex = 38
        Me.LAB_FS_STRused.Text = "N/C"
        Me.LAB_FS_STRused.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_FS_STRused.Visible = False
        '
        'LAB_FS_STR
        '
        Me.LAB_FS_STR.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FS_STR.Location = New System.Drawing.Point(3, 109)
        Me.LAB_FS_STR.Name = "LAB_FS_STR"
        Me.LAB_FS_STR.Size = New System.Drawing.Size(109, 27)
        Me.LAB_FS_STR.TabIndex = 37
        Me.LAB_FS_STR.Text = "Used FS STR="
        Me.LAB_FS_STR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_FS_STR.Visible = False
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(21, 14)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(48, 16)
        Me.Label29.TabIndex = 17
        Me.Label29.Text = "Pall="
        '
        'LAB_F5
        '
        Me.LAB_F5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F5.Location = New System.Drawing.Point(117, 13)
        Me.LAB_F5.Name = "LAB_F5"
        Me.LAB_F5.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F5.TabIndex = 19
        Me.LAB_F5.Text = "k"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(21, 30)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(48, 16)
        Me.Label25.TabIndex = 21
        Me.Label25.Text = "Pult="
        '
        'TXT_PallSTR
        '
        Me.TXT_PallSTR.Location = New System.Drawing.Point(61, 12)
        Me.TXT_PallSTR.Name = "TXT_PallSTR"
        Me.TXT_PallSTR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PallSTR.TabIndex = 18
        Me.TXT_PallSTR.Text = "N/C"
        Me.TXT_PallSTR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PultSTR
        '
        Me.TXT_PultSTR.Location = New System.Drawing.Point(61, 29)
        Me.TXT_PultSTR.Name = "TXT_PultSTR"
        Me.TXT_PultSTR.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PultSTR.TabIndex = 22
        Me.TXT_PultSTR.Text = "N/C"
        Me.TXT_PultSTR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F7
        '
        Me.LAB_F7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F7.Location = New System.Drawing.Point(117, 31)
        Me.LAB_F7.Name = "LAB_F7"
        Me.LAB_F7.Size = New System.Drawing.Size(34, 16)
        Me.LAB_F7.TabIndex = 23
        Me.LAB_F7.Text = "k"
        '
        'LAB_M3
        '
        Me.LAB_M3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M3.Location = New System.Drawing.Point(117, 61)
        Me.LAB_M3.Name = "LAB_M3"
        Me.LAB_M3.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M3.TabIndex = 30
        Me.LAB_M3.Text = "k"
        Me.LAB_M3.Visible = False
        '
        'LAB_M2
        '
        Me.LAB_M2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M2.Location = New System.Drawing.Point(117, 44)
        Me.LAB_M2.Name = "LAB_M2"
        Me.LAB_M2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_M2.TabIndex = 27
        Me.LAB_M2.Text = "k"
        Me.LAB_M2.Visible = False
        '
        'LAB_MxALL
        '
        Me.LAB_MxALL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MxALL.Location = New System.Drawing.Point(15, 45)
        Me.LAB_MxALL.Name = "LAB_MxALL"
        Me.LAB_MxALL.Size = New System.Drawing.Size(48, 16)
        Me.LAB_MxALL.TabIndex = 25
        Me.LAB_MxALL.Text = "MxAll="
        Me.LAB_MxALL.Visible = False
        '
        'LAB_MxULT
        '
        Me.LAB_MxULT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MxULT.Location = New System.Drawing.Point(15, 60)
        Me.LAB_MxULT.Name = "LAB_MxULT"
        Me.LAB_MxULT.Size = New System.Drawing.Size(48, 16)
        Me.LAB_MxULT.TabIndex = 28
        Me.LAB_MxULT.Text = "MxUlt="
        Me.LAB_MxULT.Visible = False
        '
        'TXT_MxULT
        '
        Me.TXT_MxULT.Location = New System.Drawing.Point(61, 59)
        Me.TXT_MxULT.Name = "TXT_MxULT"
        Me.TXT_MxULT.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MxULT.TabIndex = 29
        Me.TXT_MxULT.Text = "N/C"
        Me.TXT_MxULT.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_MxULT.Visible = False
        '
        'TXT_MxALL
        '
        Me.TXT_MxALL.Location = New System.Drawing.Point(61, 43)
        Me.TXT_MxALL.Name = "TXT_MxALL"
        Me.TXT_MxALL.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MxALL.TabIndex = 26
        Me.TXT_MxALL.Text = "N/C"
        Me.TXT_MxALL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_MxALL.Visible = False
        '
        'DGV_PLATE_XML
        '
        Me.DGV_PLATE_XML.AllowUserToAddRows = False
        Me.DGV_PLATE_XML.AllowUserToDeleteRows = False
        Me.DGV_PLATE_XML.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DGV_PLATE_XML.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_PL_XML})
        Me.DGV_PLATE_XML.Dock = System.Windows.Forms.DockStyle.Right
        Me.DGV_PLATE_XML.Location = New System.Drawing.Point(178, 16)
        Me.DGV_PLATE_XML.Name = "DGV_PLATE_XML"
        Me.DGV_PLATE_XML.RowHeadersWidth = 30
        Me.DGV_PLATE_XML.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DGV_PLATE_XML.Size = New System.Drawing.Size(87, 410)
        Me.DGV_PLATE_XML.TabIndex = 44
        Me.DGV_PLATE_XML.Visible = False
        '
        'COL_PL_XML
        '
        Me.COL_PL_XML.HeaderText = "Calcs"
        Me.COL_PL_XML.Name = "COL_PL_XML"
        Me.COL_PL_XML.Text = "Show"
        Me.COL_PL_XML.ToolTipText = "Generates calculation report for the plate at this stage."
        Me.COL_PL_XML.Width = 80
        '
        'EfgGroupBox14
        '
        Me.EfgGroupBox14.Controls.Add(Me.LabelM1)
        Me.EfgGroupBox14.Controls.Add(Me.TXT_Torque)
        Me.EfgGroupBox14.Controls.Add(Me.Label26)
        Me.EfgGroupBox14.Controls.Add(Me.TXT_PallGEOten)
        Me.EfgGroupBox14.Controls.Add(Me.Label7)
        Me.EfgGroupBox14.Controls.Add(Me.LAB_F8)
        Me.EfgGroupBox14.Controls.Add(Me.LAB_F10)
        Me.EfgGroupBox14.Controls.Add(Me.TXT_PultGEOten)
        Me.EfgGroupBox14.Controls.Add(Me.Label19)
        Me.EfgGroupBox14.Controls.Add(Me.TXT_GeoCalc)
        Me.EfgGroupBox14.Controls.Add(Me.LAB_FSgeoUSED)
        Me.EfgGroupBox14.Controls.Add(Me.LAB_FSgeo)
        Me.EfgGroupBox14.Controls.Add(Me.TXT_PallGEO)
        Me.EfgGroupBox14.Controls.Add(Me.Label18)
        Me.EfgGroupBox14.Controls.Add(Me.LAB_F6)
        Me.EfgGroupBox14.Controls.Add(Me.LAB_F4)
        Me.EfgGroupBox14.Controls.Add(Me.TXT_PultGEO)
        Me.EfgGroupBox14.Controls.Add(Me.Label22)
        Me.EfgGroupBox14.Dock = System.Windows.Forms.DockStyle.Left
        Me.EfgGroupBox14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox14.Location = New System.Drawing.Point(0, 110)
        Me.EfgGroupBox14.Name = "EfgGroupBox14"
        Me.EfgGroupBox14.Size = New System.Drawing.Size(200, 429)
        Me.EfgGroupBox14.TabIndex = 12
        Me.EfgGroupBox14.TabStop = False
        Me.EfgGroupBox14.Text = "3.1 Geotechnical Capacity"
        '
        'LabelM1
        '
        Me.LabelM1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelM1.Location = New System.Drawing.Point(166, 127)
        Me.LabelM1.Name = "LabelM1"
        Me.LabelM1.Size = New System.Drawing.Size(31, 15)
        Me.LabelM1.TabIndex = 28
        Me.LabelM1.Text = "k"
        '
        'TXT_Torque
        '
        Me.TXT_Torque.Location = New System.Drawing.Point(104, 126)
        Me.TXT_Torque.Name = "TXT_Torque"
        Me.TXT_Torque.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Torque.TabIndex = 27
        Me.TXT_Torque.Text = "N/C"
        Me.TXT_Torque.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(10, 125)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(96, 17)
        Me.Label26.TabIndex = 26
        Me.Label26.Text = "Install Torque="
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_PallGEOten
        '
        Me.TXT_PallGEOten.Location = New System.Drawing.Point(102, 57)
        Me.TXT_PallGEOten.Name = "TXT_PallGEOten"
        Me.TXT_PallGEOten.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PallGEOten.TabIndex = 21
        Me.TXT_PallGEOten.Text = "N/C"
        Me.TXT_PallGEOten.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(10, 18)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(96, 16)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "PallComp="
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F8
        '
        Me.LAB_F8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F8.Location = New System.Drawing.Point(166, 79)
        Me.LAB_F8.Name = "LAB_F8"
        Me.LAB_F8.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F8.TabIndex = 25
        Me.LAB_F8.Text = "k"
        '
        'LAB_F10
        '
        Me.LAB_F10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F10.Location = New System.Drawing.Point(166, 59)
        Me.LAB_F10.Name = "LAB_F10"
        Me.LAB_F10.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F10.TabIndex = 22
        Me.LAB_F10.Text = "k"
        '
        'TXT_PultGEOten
        '
        Me.TXT_PultGEOten.Location = New System.Drawing.Point(104, 78)
        Me.TXT_PultGEOten.Name = "TXT_PultGEOten"
        Me.TXT_PultGEOten.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PultGEOten.TabIndex = 24
        Me.TXT_PultGEOten.Text = "N/C"
        Me.TXT_PultGEOten.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(10, 36)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(96, 17)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "PultComp="
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_GeoCalc
        '
        Me.TXT_GeoCalc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_GeoCalc.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TXT_GeoCalc.Location = New System.Drawing.Point(3, 347)
        Me.TXT_GeoCalc.Name = "TXT_GeoCalc"
        Me.TXT_GeoCalc.Size = New System.Drawing.Size(194, 79)
        Me.TXT_GeoCalc.TabIndex = 19
        Me.TXT_GeoCalc.Text = "N/A"
        '
        'LAB_FSgeoUSED
        '
        Me.LAB_FSgeoUSED.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_FSgeoUSED.Location = New System.Drawing.Point(140, 96)
        Me.LAB_FSgeoUSED.Name = "LAB_FSgeoUSED"
        Me.LAB_FSgeoUSED.Size = New System.Drawing.Size(50, 16)
        Me.LAB_FSgeoUSED.TabIndex = 18
        Me.LAB_FSgeoUSED.Text = "N/C"
        Me.LAB_FSgeoUSED.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_FSgeoUSED.Visible = False
        '
        'LAB_FSgeo
        '
        Me.LAB_FSgeo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FSgeo.Location = New System.Drawing.Point(4, 93)
        Me.LAB_FSgeo.Name = "LAB_FSgeo"
        Me.LAB_FSgeo.Size = New System.Drawing.Size(130, 22)
        Me.LAB_FSgeo.TabIndex = 17
        Me.LAB_FSgeo.Text = "Used FS Pullout="
        Me.LAB_FSgeo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_FSgeo.Visible = False
        '
        'TXT_PallGEO
        '
        Me.TXT_PallGEO.Location = New System.Drawing.Point(102, 16)
        Me.TXT_PallGEO.Name = "TXT_PallGEO"
        Me.TXT_PallGEO.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PallGEO.TabIndex = 11
        Me.TXT_PallGEO.Text = "N/C"
        Me.TXT_PallGEO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(10, 59)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(96, 16)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "PallTension="
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F6
        '
        Me.LAB_F6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F6.Location = New System.Drawing.Point(166, 36)
        Me.LAB_F6.Name = "LAB_F6"
        Me.LAB_F6.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F6.TabIndex = 16
        Me.LAB_F6.Text = "k"
        '
        'LAB_F4
        '
        Me.LAB_F4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F4.Location = New System.Drawing.Point(166, 18)
        Me.LAB_F4.Name = "LAB_F4"
        Me.LAB_F4.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F4.TabIndex = 12
        Me.LAB_F4.Text = "k"
        '
        'TXT_PultGEO
        '
        Me.TXT_PultGEO.Location = New System.Drawing.Point(102, 34)
        Me.TXT_PultGEO.Name = "TXT_PultGEO"
        Me.TXT_PultGEO.Size = New System.Drawing.Size(56, 16)
        Me.TXT_PultGEO.TabIndex = 15
        Me.TXT_PultGEO.Text = "N/C"
        Me.TXT_PultGEO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(10, 77)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(96, 17)
        Me.Label22.TabIndex = 14
        Me.Label22.Text = "PultTension="
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EfgGroupBox13
        '
        Me.EfgGroupBox13.Controls.Add(Me.TXT_StressCheck)
        Me.EfgGroupBox13.Controls.Add(Me.Label12)
        Me.EfgGroupBox13.Controls.Add(Me.LAB_F2)
        Me.EfgGroupBox13.Controls.Add(Me.LAB_F3)
        Me.EfgGroupBox13.Controls.Add(Me.TXT_Pall)
        Me.EfgGroupBox13.Controls.Add(Me.Label13)
        Me.EfgGroupBox13.Controls.Add(Me.Label32)
        Me.EfgGroupBox13.Controls.Add(Me.TXT_Pult)
        Me.EfgGroupBox13.Controls.Add(Me.Label16)
        Me.EfgGroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox13.Location = New System.Drawing.Point(0, 38)
        Me.EfgGroupBox13.Name = "EfgGroupBox13"
        Me.EfgGroupBox13.Size = New System.Drawing.Size(980, 72)
        Me.EfgGroupBox13.TabIndex = 11
        Me.EfgGroupBox13.TabStop = False
        Me.EfgGroupBox13.Text = "2. Support Structural - Geotechnical Checks"
        '
        'TXT_StressCheck
        '
        Me.TXT_StressCheck.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TXT_StressCheck.Location = New System.Drawing.Point(202, 15)
        Me.TXT_StressCheck.Name = "TXT_StressCheck"
        Me.TXT_StressCheck.Size = New System.Drawing.Size(80, 16)
        Me.TXT_StressCheck.TabIndex = 27
        Me.TXT_StressCheck.Text = "N/C"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(63, 33)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(240, 16)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "Calculated Axial Support Capacities"
        '
        'LAB_F2
        '
        Me.LAB_F2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F2.Location = New System.Drawing.Point(119, 51)
        Me.LAB_F2.Name = "LAB_F2"
        Me.LAB_F2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F2.TabIndex = 9
        Me.LAB_F2.Text = "k"
        '
        'LAB_F3
        '
        Me.LAB_F3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F3.Location = New System.Drawing.Point(279, 51)
        Me.LAB_F3.Name = "LAB_F3"
        Me.LAB_F3.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F3.TabIndex = 26
        Me.LAB_F3.Text = "k"
        '
        'TXT_Pall
        '
        Me.TXT_Pall.Location = New System.Drawing.Point(55, 49)
        Me.TXT_Pall.Name = "TXT_Pall"
        Me.TXT_Pall.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Pall.TabIndex = 8
        Me.TXT_Pall.Text = "N/C"
        Me.TXT_Pall.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(83, 14)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(117, 16)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "Stress Check="
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(183, 51)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(48, 16)
        Me.Label32.TabIndex = 24
        Me.Label32.Text = "Pult="
        '
        'TXT_Pult
        '
        Me.TXT_Pult.Location = New System.Drawing.Point(223, 49)
        Me.TXT_Pult.Name = "TXT_Pult"
        Me.TXT_Pult.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Pult.TabIndex = 25
        Me.TXT_Pult.Text = "N/C"
        Me.TXT_Pult.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(15, 51)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(48, 16)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "Pall="
        '
        'EfgGroupBox6
        '
        Me.EfgGroupBox6.Controls.Add(Me.LAB_MUC1)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_M12)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_MuC)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_M1)
        Me.EfgGroupBox6.Controls.Add(Me.label121)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Flat)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_M)
        Me.EfgGroupBox6.Controls.Add(Me.Label9)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_Paxial)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F9)
        Me.EfgGroupBox6.Controls.Add(Me.Label35)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_F1)
        Me.EfgGroupBox6.Controls.Add(Me.Label15)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_FL2)
        Me.EfgGroupBox6.Controls.Add(Me.TXT_FlatLF)
        Me.EfgGroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox6.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox6.Name = "EfgGroupBox6"
        Me.EfgGroupBox6.Size = New System.Drawing.Size(980, 38)
        Me.EfgGroupBox6.TabIndex = 10
        Me.EfgGroupBox6.TabStop = False
        Me.EfgGroupBox6.Text = "1. Support Reactions and Loads"
        '
        'LAB_MUC1
        '
        Me.LAB_MUC1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_MUC1.Location = New System.Drawing.Point(235, 60)
        Me.LAB_MUC1.Name = "LAB_MUC1"
        Me.LAB_MUC1.Size = New System.Drawing.Size(37, 19)
        Me.LAB_MUC1.TabIndex = 41
        Me.LAB_MUC1.Text = "Mu ="
        Me.LAB_MUC1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LAB_MUC1.Visible = False
        '
        'LAB_M12
        '
        Me.LAB_M12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M12.Location = New System.Drawing.Point(334, 62)
        Me.LAB_M12.Name = "LAB_M12"
        Me.LAB_M12.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M12.TabIndex = 40
        Me.LAB_M12.Text = "k-ft"
        Me.LAB_M12.Visible = False
        '
        'TXT_MuC
        '
        Me.TXT_MuC.Location = New System.Drawing.Point(271, 61)
        Me.TXT_MuC.Name = "TXT_MuC"
        Me.TXT_MuC.Size = New System.Drawing.Size(56, 16)
        Me.TXT_MuC.TabIndex = 39
        Me.TXT_MuC.Text = "N/C"
        Me.TXT_MuC.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.TXT_MuC.Visible = False
        '
        'LAB_M1
        '
        Me.LAB_M1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_M1.Location = New System.Drawing.Point(197, 62)
        Me.LAB_M1.Name = "LAB_M1"
        Me.LAB_M1.Size = New System.Drawing.Size(42, 17)
        Me.LAB_M1.TabIndex = 37
        Me.LAB_M1.Text = "k-ft"
        '
        'label121
        '
        Me.label121.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label121.Location = New System.Drawing.Point(71, 16)
        Me.label121.Name = "label121"
        Me.label121.Size = New System.Drawing.Size(57, 16)
        Me.label121.TabIndex = 0
        Me.label121.Text = "Paxial ="
        '
        'TXT_Flat
        '
        Me.TXT_Flat.Location = New System.Drawing.Point(135, 43)
        Me.TXT_Flat.Name = "TXT_Flat"
        Me.TXT_Flat.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Flat.TabIndex = 30
        Me.TXT_Flat.Text = "N/C"
        Me.TXT_Flat.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_M
        '
        Me.TXT_M.Location = New System.Drawing.Point(134, 61)
        Me.TXT_M.Name = "TXT_M"
        Me.TXT_M.Size = New System.Drawing.Size(56, 16)
        Me.TXT_M.TabIndex = 36
        Me.TXT_M.Text = "N/C"
        Me.TXT_M.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(10, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(128, 19)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Lateral Force Flat ="
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Paxial
        '
        Me.TXT_Paxial.Location = New System.Drawing.Point(119, 14)
        Me.TXT_Paxial.Name = "TXT_Paxial"
        Me.TXT_Paxial.Size = New System.Drawing.Size(56, 16)
        Me.TXT_Paxial.TabIndex = 1
        Me.TXT_Paxial.Text = "N/C"
        Me.TXT_Paxial.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F9
        '
        Me.LAB_F9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F9.Location = New System.Drawing.Point(197, 45)
        Me.LAB_F9.Name = "LAB_F9"
        Me.LAB_F9.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F9.TabIndex = 31
        Me.LAB_F9.Text = "k"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(40, 59)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(98, 19)
        Me.Label35.TabIndex = 35
        Me.Label35.Text = "Moment M ="
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_F1
        '
        Me.LAB_F1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_F1.Location = New System.Drawing.Point(183, 17)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F1.TabIndex = 2
        Me.LAB_F1.Text = "k"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(223, 45)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 16)
        Me.Label15.TabIndex = 32
        Me.Label15.Text = "="
        '
        'LAB_FL2
        '
        Me.LAB_FL2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FL2.Location = New System.Drawing.Point(296, 45)
        Me.LAB_FL2.Name = "LAB_FL2"
        Me.LAB_FL2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_FL2.TabIndex = 34
        Me.LAB_FL2.Text = "klf"
        '
        'TXT_FlatLF
        '
        Me.TXT_FlatLF.Location = New System.Drawing.Point(239, 43)
        Me.TXT_FlatLF.Name = "TXT_FlatLF"
        Me.TXT_FlatLF.Size = New System.Drawing.Size(56, 16)
        Me.TXT_FlatLF.TabIndex = 33
        Me.TXT_FlatLF.Text = "N/C"
        Me.TXT_FlatLF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.GroupBox1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(980, 539)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "C. Corrosion"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PAN_COR)
        Me.GroupBox1.Controls.Add(Me.CHK_IncludeCorrosion)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(974, 533)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Corrosion options"
        '
        'PAN_COR
        '
        Me.PAN_COR.Controls.Add(Me.GRB_Galvanize)
        Me.PAN_COR.Controls.Add(Me.GroupBox2)
        Me.PAN_COR.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_COR.Location = New System.Drawing.Point(3, 40)
        Me.PAN_COR.Name = "PAN_COR"
        Me.PAN_COR.Size = New System.Drawing.Size(968, 291)
        Me.PAN_COR.TabIndex = 1
        Me.PAN_COR.Visible = False
        '
        'GRB_Galvanize
        '
        Me.GRB_Galvanize.Controls.Add(Me.LAB_PROT1)
        Me.GRB_Galvanize.Controls.Add(Me.Label8)
        Me.GRB_Galvanize.Controls.Add(Me.TXT_Tprotect)
        Me.GRB_Galvanize.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Galvanize.Location = New System.Drawing.Point(0, 46)
        Me.GRB_Galvanize.Name = "GRB_Galvanize"
        Me.GRB_Galvanize.Size = New System.Drawing.Size(968, 48)
        Me.GRB_Galvanize.TabIndex = 1
        Me.GRB_Galvanize.TabStop = False
        Me.GRB_Galvanize.Text = "C. Zinc protection thickness"
        Me.GRB_Galvanize.Visible = False
        '
        'LAB_PROT1
        '
        Me.LAB_PROT1.Location = New System.Drawing.Point(301, 22)
        Me.LAB_PROT1.Name = "LAB_PROT1"
        Me.LAB_PROT1.Size = New System.Drawing.Size(50, 17)
        Me.LAB_PROT1.TabIndex = 25
        Me.LAB_PROT1.Text = "mils"
        Me.LAB_PROT1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(18, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(201, 20)
        Me.Label8.TabIndex = 24
        Me.Label8.Text = "Protection thickness tProt"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Tprotect
        '
        Me.TXT_Tprotect.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Tprotect.Location = New System.Drawing.Point(225, 19)
        Me.TXT_Tprotect.Name = "TXT_Tprotect"
        Me.TXT_Tprotect.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Tprotect.TabIndex = 23
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CBX_ProtectType)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(968, 46)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "B. Protection type"
        '
        'CBX_ProtectType
        '
        Me.CBX_ProtectType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ProtectType.FormattingEnabled = True
        Me.CBX_ProtectType.Items.AddRange(New Object() {"Zinc coated", "Bare steel", "Powder coated steel"})
        Me.CBX_ProtectType.Location = New System.Drawing.Point(100, 19)
        Me.CBX_ProtectType.Name = "CBX_ProtectType"
        Me.CBX_ProtectType.Size = New System.Drawing.Size(197, 21)
        Me.CBX_ProtectType.TabIndex = 0
        '
        'CHK_IncludeCorrosion
        '
        Me.CHK_IncludeCorrosion.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_IncludeCorrosion.Id = "b032dee7-8b05-4b37-b86f-3f1f09605bd6"
        Me.CHK_IncludeCorrosion.Location = New System.Drawing.Point(3, 16)
        Me.CHK_IncludeCorrosion.Name = "CHK_IncludeCorrosion"
        Me.CHK_IncludeCorrosion.Size = New System.Drawing.Size(968, 24)
        Me.CHK_IncludeCorrosion.TabIndex = 0
        Me.CHK_IncludeCorrosion.Text = "Use protection against corrosion"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GRB_Unbraced)
        Me.TabPage2.Controls.Add(Me.Panel7)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(980, 539)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "B. Prestress-Unbraced"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GRB_Unbraced
        '
        Me.GRB_Unbraced.Controls.Add(Me.CHK_UnbracedMainShaft)
        Me.GRB_Unbraced.Controls.Add(Me.BTN_kUnbraced)
        Me.GRB_Unbraced.Controls.Add(Me.TXT_kUnbraced)
        Me.GRB_Unbraced.Controls.Add(Me.Label20)
        Me.GRB_Unbraced.Controls.Add(Me.BTN_ToolLuV)
        Me.GRB_Unbraced.Controls.Add(Me.LAB_L10)
        Me.GRB_Unbraced.Controls.Add(Me.LAB_L9)
        Me.GRB_Unbraced.Controls.Add(Me.TXT_LuV)
        Me.GRB_Unbraced.Controls.Add(Me.CHK_UserUnbraced)
        Me.GRB_Unbraced.Controls.Add(Me.Label24)
        Me.GRB_Unbraced.Controls.Add(Me.TXT_LuH)
        Me.GRB_Unbraced.Controls.Add(Me.Label21)
        Me.GRB_Unbraced.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_Unbraced.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Unbraced.Location = New System.Drawing.Point(3, 96)
        Me.GRB_Unbraced.Name = "GRB_Unbraced"
        Me.GRB_Unbraced.Size = New System.Drawing.Size(974, 440)
        Me.GRB_Unbraced.TabIndex = 8
        Me.GRB_Unbraced.TabStop = False
        Me.GRB_Unbraced.Text = "2. Unbraced Lengths Options"
        '
        'CHK_UnbracedMainShaft
        '
        Me.CHK_UnbracedMainShaft.Location = New System.Drawing.Point(29, 129)
        Me.CHK_UnbracedMainShaft.Name = "CHK_UnbracedMainShaft"
        Me.CHK_UnbracedMainShaft.Size = New System.Drawing.Size(408, 50)
        Me.CHK_UnbracedMainShaft.TabIndex = 44
        Me.CHK_UnbracedMainShaft.Text = "When an external shaft is used, do not check main section for buckling length"
        Me.CHK_UnbracedMainShaft.Visible = False
        '
        'BTN_kUnbraced
        '
        Me.BTN_kUnbraced.Id = "b07213db-c2fa-46d5-90f5-74c53ec7f334"
        Me.BTN_kUnbraced.Location = New System.Drawing.Point(225, 103)
        Me.BTN_kUnbraced.Name = "BTN_kUnbraced"
        Me.BTN_kUnbraced.Size = New System.Drawing.Size(20, 20)
        Me.BTN_kUnbraced.TabIndex = 43
        Me.BTN_kUnbraced.Text = ">"
        '
        'TXT_kUnbraced
        '
        Me.TXT_kUnbraced.Location = New System.Drawing.Point(182, 103)
        Me.TXT_kUnbraced.Name = "TXT_kUnbraced"
        Me.TXT_kUnbraced.Size = New System.Drawing.Size(40, 20)
        Me.TXT_kUnbraced.TabIndex = 42
        Me.TXT_kUnbraced.Text = "1"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(6, 104)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(176, 16)
        Me.Label20.TabIndex = 41
        Me.Label20.Text = "Unbraced length factor k"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_ToolLuV
        '
        Me.BTN_ToolLuV.Id = "1840eea3-5cc0-4c7b-b01b-ec1b0fbffb6b"
        Me.BTN_ToolLuV.Location = New System.Drawing.Point(252, 58)
        Me.BTN_ToolLuV.Name = "BTN_ToolLuV"
        Me.BTN_ToolLuV.Size = New System.Drawing.Size(20, 20)
        Me.BTN_ToolLuV.TabIndex = 40
        Me.BTN_ToolLuV.Text = ">"
        '
        'LAB_L10
        '
        Me.LAB_L10.Location = New System.Drawing.Point(226, 58)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(29, 17)
        Me.LAB_L10.TabIndex = 27
        Me.LAB_L10.Text = "% Lfix"
        Me.LAB_L10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L9
        '
        Me.LAB_L9.Location = New System.Drawing.Point(225, 38)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(29, 17)
        Me.LAB_L9.TabIndex = 26
        Me.LAB_L9.Text = "% Lfix"
        Me.LAB_L9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LAB_L9.Visible = False
        '
        'TXT_LuV
        '
        Me.TXT_LuV.Location = New System.Drawing.Point(182, 58)
        Me.TXT_LuV.Name = "TXT_LuV"
        Me.TXT_LuV.Size = New System.Drawing.Size(40, 20)
        Me.TXT_LuV.TabIndex = 4
        Me.TXT_LuV.Text = "0"
        '
        'CHK_UserUnbraced
        '
        Me.CHK_UserUnbraced.Location = New System.Drawing.Point(6, 19)
        Me.CHK_UserUnbraced.Name = "CHK_UserUnbraced"
        Me.CHK_UserUnbraced.Size = New System.Drawing.Size(216, 16)
        Me.CHK_UserUnbraced.TabIndex = 0
        Me.CHK_UserUnbraced.Text = "Use user-defined unbraced lengths"
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(6, 59)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(176, 16)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Vertical Unbraced Length LuV"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_LuH
        '
        Me.TXT_LuH.Location = New System.Drawing.Point(182, 35)
        Me.TXT_LuH.Name = "TXT_LuH"
        Me.TXT_LuH.Size = New System.Drawing.Size(40, 20)
        Me.TXT_LuH.TabIndex = 3
        Me.TXT_LuH.Text = "0"
        Me.TXT_LuH.Visible = False
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(6, 34)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(176, 24)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "Horizontal Unbraced Length LuH"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label21.Visible = False
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.EfgGroupBox10)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel7.Location = New System.Drawing.Point(3, 3)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(974, 93)
        Me.Panel7.TabIndex = 62
        '
        'EfgGroupBox10
        '
        Me.EfgGroupBox10.Controls.Add(Me.RB_PrestALL)
        Me.EfgGroupBox10.Controls.Add(Me.RB_PrestThisStage)
        Me.EfgGroupBox10.Controls.Add(Me.TXT_Pr1)
        Me.EfgGroupBox10.Controls.Add(Me.TXT_Pr2)
        Me.EfgGroupBox10.Controls.Add(Me.RB_PrestFromTo)
        Me.EfgGroupBox10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EfgGroupBox10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox10.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox10.Name = "EfgGroupBox10"
        Me.EfgGroupBox10.Size = New System.Drawing.Size(974, 93)
        Me.EfgGroupBox10.TabIndex = 8
        Me.EfgGroupBox10.TabStop = False
        Me.EfgGroupBox10.Text = "1.1 Apply changes to to stages"
        '
        'RB_PrestALL
        '
        Me.RB_PrestALL.Location = New System.Drawing.Point(6, 55)
        Me.RB_PrestALL.Name = "RB_PrestALL"
        Me.RB_PrestALL.Size = New System.Drawing.Size(104, 22)
        Me.RB_PrestALL.TabIndex = 4
        Me.RB_PrestALL.Text = "All Stages"
        '
        'RB_PrestThisStage
        '
        Me.RB_PrestThisStage.Checked = True
        Me.RB_PrestThisStage.Location = New System.Drawing.Point(6, 14)
        Me.RB_PrestThisStage.Name = "RB_PrestThisStage"
        Me.RB_PrestThisStage.Size = New System.Drawing.Size(120, 22)
        Me.RB_PrestThisStage.TabIndex = 0
        Me.RB_PrestThisStage.TabStop = True
        Me.RB_PrestThisStage.Text = "This Stage Only"
        '
        'TXT_Pr1
        '
        Me.TXT_Pr1.Enabled = False
        Me.TXT_Pr1.Location = New System.Drawing.Point(86, 36)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr1.TabIndex = 2
        Me.TXT_Pr1.Text = "0"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.Enabled = False
        Me.TXT_Pr2.Location = New System.Drawing.Point(158, 36)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(32, 20)
        Me.TXT_Pr2.TabIndex = 3
        Me.TXT_Pr2.Text = "0"
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(6, 36)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(168, 18)
        Me.RB_PrestFromTo.TabIndex = 1
        Me.RB_PrestFromTo.Text = "From Stage                      to"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.TabControl2)
        Me.TabPage1.Controls.Add(Me.GroupBox19)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(980, 539)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox5.Controls.Add(Me.GroupBox15)
        Me.GroupBox5.Controls.Add(Me.GroupBox8)
        Me.GroupBox5.Controls.Add(Me.GroupBox7)
        Me.GroupBox5.Controls.Add(Me.GroupBox18)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(453, 47)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(524, 489)
        Me.GroupBox5.TabIndex = 76
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Section "
        '
        'GroupBox15
        '
        Me.GroupBox15.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox15.Controls.Add(Me.Slider2)
        Me.GroupBox15.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox15.Location = New System.Drawing.Point(6, 16)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(40, 422)
        Me.GroupBox15.TabIndex = 79
        Me.GroupBox15.TabStop = False
        '
        'Slider2
        '
        Me.Slider2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Slider2.Location = New System.Drawing.Point(3, 16)
        Me.Slider2.Maximum = 60
        Me.Slider2.Name = "Slider2"
        Me.Slider2.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.Slider2.Size = New System.Drawing.Size(45, 403)
        Me.Slider2.TabIndex = 0
        '
        'GroupBox8
        '
        Me.GroupBox8.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox8.Controls.Add(Me.PictureBox2)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox8.Location = New System.Drawing.Point(46, 16)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(190, 422)
        Me.GroupBox8.TabIndex = 78
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Pile SideView"
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.InitialImage = Nothing
        Me.PictureBox2.Location = New System.Drawing.Point(3, 16)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(184, 403)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'GroupBox7
        '
        Me.GroupBox7.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox7.Controls.Add(Me.PictureBox1)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox7.Location = New System.Drawing.Point(236, 16)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(285, 422)
        Me.GroupBox7.TabIndex = 77
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "section A-A"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.InitialImage = Nothing
        Me.PictureBox1.Location = New System.Drawing.Point(3, 16)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(279, 403)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'GroupBox18
        '
        Me.GroupBox18.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox18.Controls.Add(Me.ScaleToFit)
        Me.GroupBox18.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox18.Location = New System.Drawing.Point(3, 438)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(518, 48)
        Me.GroupBox18.TabIndex = 80
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Graphics Control"
        '
        'ScaleToFit
        '
        Me.ScaleToFit.AutoSize = True
        Me.ScaleToFit.Checked = True
        Me.ScaleToFit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ScaleToFit.Location = New System.Drawing.Point(12, 20)
        Me.ScaleToFit.Name = "ScaleToFit"
        Me.ScaleToFit.Size = New System.Drawing.Size(108, 17)
        Me.ScaleToFit.TabIndex = 0
        Me.ScaleToFit.Text = "Fit to image scale"
        Me.ScaleToFit.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Left
        Me.TabControl2.Location = New System.Drawing.Point(3, 47)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(450, 489)
        Me.TabControl2.TabIndex = 77
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage6.Controls.Add(Me.GroupBox4)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(442, 463)
        Me.TabPage6.TabIndex = 0
        Me.TabPage6.Text = "Helical Pile"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.EfgGroupBox8)
        Me.GroupBox4.Controls.Add(Me.GroupBox3)
        Me.GroupBox4.Controls.Add(Me.EfgGroupBox1)
        Me.GroupBox4.Controls.Add(Me.EfgGroupBox5)
        Me.GroupBox4.Controls.Add(Me.GroupBox6)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(433, 455)
        Me.GroupBox4.TabIndex = 8
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Pile Properties"
        '
        'EfgGroupBox8
        '
        Me.EfgGroupBox8.Controls.Add(Me.CBX_Permanent)
        Me.EfgGroupBox8.Controls.Add(Me.CHK_Active)
        Me.EfgGroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox8.Location = New System.Drawing.Point(3, 385)
        Me.EfgGroupBox8.Name = "EfgGroupBox8"
        Me.EfgGroupBox8.Size = New System.Drawing.Size(427, 50)
        Me.EfgGroupBox8.TabIndex = 9
        Me.EfgGroupBox8.TabStop = False
        Me.EfgGroupBox8.Text = "5. Activate/Deactivate pile - Permanent or Temporary"
        '
        'CBX_Permanent
        '
        Me.CBX_Permanent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Permanent.Items.AddRange(New Object() {"Temporary support", "Permanent support"})
        Me.CBX_Permanent.Location = New System.Drawing.Point(202, 13)
        Me.CBX_Permanent.Name = "CBX_Permanent"
        Me.CBX_Permanent.Size = New System.Drawing.Size(171, 21)
        Me.CBX_Permanent.TabIndex = 6
        '
        'CHK_Active
        '
        Me.CHK_Active.Id = "b3ea41e3-6d3b-469f-a114-8af92fd0627b"
        Me.CHK_Active.Location = New System.Drawing.Point(6, 11)
        Me.CHK_Active.Name = "CHK_Active"
        Me.CHK_Active.Size = New System.Drawing.Size(173, 26)
        Me.CHK_Active.TabIndex = 5
        Me.CHK_Active.Text = "Activate pile for this stage"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PAN_ShaftGrout)
        Me.GroupBox3.Controls.Add(Me.CHK_ShaftIsGrouted)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(3, 294)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(427, 91)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "4. Shaft grouting"
        '
        'PAN_ShaftGrout
        '
        Me.PAN_ShaftGrout.Controls.Add(Me.PAN_ShaftGroutL)
        Me.PAN_ShaftGrout.Controls.Add(Me.CHK_ShaftGroutLimitLength)
        Me.PAN_ShaftGrout.Controls.Add(Me.LAB_DX1)
        Me.PAN_ShaftGrout.Controls.Add(Me.TXT_Dgrout)
        Me.PAN_ShaftGrout.Controls.Add(Me.Label10)
        Me.PAN_ShaftGrout.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_ShaftGrout.Location = New System.Drawing.Point(97, 16)
        Me.PAN_ShaftGrout.Name = "PAN_ShaftGrout"
        Me.PAN_ShaftGrout.Size = New System.Drawing.Size(327, 72)
        Me.PAN_ShaftGrout.TabIndex = 7
        Me.PAN_ShaftGrout.Visible = False
        '
        'PAN_ShaftGroutL
        '
        Me.PAN_ShaftGroutL.Controls.Add(Me.LAB_GROUT1)
        Me.PAN_ShaftGroutL.Controls.Add(Me.LAB_L22)
        Me.PAN_ShaftGroutL.Controls.Add(Me.TXT_ShaftGrout_Offset)
        Me.PAN_ShaftGroutL.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_ShaftGroutL.Location = New System.Drawing.Point(0, 48)
        Me.PAN_ShaftGroutL.Name = "PAN_ShaftGroutL"
        Me.PAN_ShaftGroutL.Size = New System.Drawing.Size(327, 24)
        Me.PAN_ShaftGroutL.TabIndex = 32
        Me.PAN_ShaftGroutL.Visible = False
        '
        'LAB_GROUT1
        '
        Me.LAB_GROUT1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_GROUT1.Location = New System.Drawing.Point(26, 2)
        Me.LAB_GROUT1.Name = "LAB_GROUT1"
        Me.LAB_GROUT1.Size = New System.Drawing.Size(185, 18)
        Me.LAB_GROUT1.TabIndex = 29
        Me.LAB_GROUT1.Text = "Distance from bottom Lgb"
        Me.LAB_GROUT1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L22
        '
        Me.LAB_L22.Location = New System.Drawing.Point(282, 4)
        Me.LAB_L22.Name = "LAB_L22"
        Me.LAB_L22.Size = New System.Drawing.Size(47, 15)
        Me.LAB_L22.TabIndex = 30
        Me.LAB_L22.Text = "% Lfix"
        Me.LAB_L22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_ShaftGrout_Offset
        '
        Me.TXT_ShaftGrout_Offset.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_ShaftGrout_Offset.Location = New System.Drawing.Point(211, 1)
        Me.TXT_ShaftGrout_Offset.Name = "TXT_ShaftGrout_Offset"
        Me.TXT_ShaftGrout_Offset.Size = New System.Drawing.Size(69, 20)
        Me.TXT_ShaftGrout_Offset.TabIndex = 28
        '
        'CHK_ShaftGroutLimitLength
        '
        Me.CHK_ShaftGroutLimitLength.Id = "37031bf3-9a81-4010-9fae-86435f398cef"
        Me.CHK_ShaftGroutLimitLength.Location = New System.Drawing.Point(8, 28)
        Me.CHK_ShaftGroutLimitLength.Name = "CHK_ShaftGroutLimitLength"
        Me.CHK_ShaftGroutLimitLength.Size = New System.Drawing.Size(314, 20)
        Me.CHK_ShaftGroutLimitLength.TabIndex = 31
        Me.CHK_ShaftGroutLimitLength.Text = "Grout extends to specified distance from bottom"
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(281, 8)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(47, 15)
        Me.LAB_DX1.TabIndex = 27
        Me.LAB_DX1.Text = "% Lfix"
        Me.LAB_DX1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Dgrout
        '
        Me.TXT_Dgrout.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Dgrout.Location = New System.Drawing.Point(211, 6)
        Me.TXT_Dgrout.Name = "TXT_Dgrout"
        Me.TXT_Dgrout.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Dgrout.TabIndex = 25
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(141, 4)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(70, 25)
        Me.Label10.TabIndex = 26
        Me.Label10.Text = "dgrout"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_ShaftIsGrouted
        '
        Me.CHK_ShaftIsGrouted.Id = "e1475d5d-1814-43e0-8a40-246d0a16f426"
        Me.CHK_ShaftIsGrouted.Location = New System.Drawing.Point(6, 16)
        Me.CHK_ShaftIsGrouted.Name = "CHK_ShaftIsGrouted"
        Me.CHK_ShaftIsGrouted.Size = New System.Drawing.Size(155, 26)
        Me.CHK_ShaftIsGrouted.TabIndex = 6
        Me.CHK_ShaftIsGrouted.Text = "Shaft is grouted"
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.Controls.Add(Me.GRB_5)
        Me.EfgGroupBox1.Controls.Add(Me.GRB_3)
        Me.EfgGroupBox1.Controls.Add(Me.GRB_4)
        Me.EfgGroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1.Location = New System.Drawing.Point(3, 136)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(427, 158)
        Me.EfgGroupBox1.TabIndex = 2
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "3. Dimensions"
        '
        'GRB_5
        '
        Me.GRB_5.Controls.Add(Me.Label17)
        Me.GRB_5.Controls.Add(Me.TXT_Angle)
        Me.GRB_5.Controls.Add(Me.Label4)
        Me.GRB_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_5.Location = New System.Drawing.Point(3, 112)
        Me.GRB_5.Name = "GRB_5"
        Me.GRB_5.Size = New System.Drawing.Size(224, 43)
        Me.GRB_5.TabIndex = 4
        Me.GRB_5.TabStop = False
        Me.GRB_5.Text = "1.2 Angles"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(112, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(46, 17)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "deg"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Angle
        '
        Me.TXT_Angle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Angle.Location = New System.Drawing.Point(37, 19)
        Me.TXT_Angle.Name = "TXT_Angle"
        Me.TXT_Angle.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Angle.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label4.Location = New System.Drawing.Point(21, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(16, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "a"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_3
        '
        Me.GRB_3.Controls.Add(Me.PAN_Y2)
        Me.GRB_3.Controls.Add(Me.LAB_L3)
        Me.GRB_3.Controls.Add(Me.LAB_L2)
        Me.GRB_3.Controls.Add(Me.Label2)
        Me.GRB_3.Controls.Add(Me.TXT_X)
        Me.GRB_3.Controls.Add(Me.Label1)
        Me.GRB_3.Controls.Add(Me.TXT_Z)
        Me.GRB_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_3.Location = New System.Drawing.Point(3, 16)
        Me.GRB_3.Name = "GRB_3"
        Me.GRB_3.Size = New System.Drawing.Size(224, 96)
        Me.GRB_3.TabIndex = 3
        Me.GRB_3.TabStop = False
        Me.GRB_3.Text = "1.1 Coordinates at Top of Pile"
        '
        'PAN_Y2
        '
        Me.PAN_Y2.Controls.Add(Me.LAB_L21)
        Me.PAN_Y2.Controls.Add(Me.TXT_Y2)
        Me.PAN_Y2.Controls.Add(Me.Label42)
        Me.PAN_Y2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Y2.Location = New System.Drawing.Point(3, 63)
        Me.PAN_Y2.Name = "PAN_Y2"
        Me.PAN_Y2.Size = New System.Drawing.Size(218, 30)
        Me.PAN_Y2.TabIndex = 23
        Me.PAN_Y2.Visible = False
        '
        'LAB_L21
        '
        Me.LAB_L21.Location = New System.Drawing.Point(109, 8)
        Me.LAB_L21.Name = "LAB_L21"
        Me.LAB_L21.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L21.TabIndex = 24
        Me.LAB_L21.Text = "% Lfix"
        Me.LAB_L21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Y2
        '
        Me.TXT_Y2.Location = New System.Drawing.Point(34, 7)
        Me.TXT_Y2.Name = "TXT_Y2"
        Me.TXT_Y2.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Y2.TabIndex = 22
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(18, 7)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(16, 16)
        Me.Label42.TabIndex = 23
        Me.Label42.Text = "Y"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(112, 43)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L3.TabIndex = 22
        Me.LAB_L3.Text = "% Lfix"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(112, 17)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L2.TabIndex = 21
        Me.LAB_L2.Text = "% Lfix"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(21, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Z"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X
        '
        Me.TXT_X.Location = New System.Drawing.Point(37, 16)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(72, 20)
        Me.TXT_X.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(21, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "X"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Z
        '
        Me.TXT_Z.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Z.Location = New System.Drawing.Point(37, 40)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Z.TabIndex = 2
        '
        'GRB_4
        '
        Me.GRB_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.GRB_4.Controls.Add(Me.GRB_ExternalPipe)
        Me.GRB_4.Controls.Add(Me.LAB_L6)
        Me.GRB_4.Controls.Add(Me.LAB_L5)
        Me.GRB_4.Controls.Add(Me.Label3)
        Me.GRB_4.Controls.Add(Me.TXT_Lfix)
        Me.GRB_4.Controls.Add(Me.Label5)
        Me.GRB_4.Controls.Add(Me.TXT_Lfree)
        Me.GRB_4.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_4.Location = New System.Drawing.Point(227, 16)
        Me.GRB_4.Name = "GRB_4"
        Me.GRB_4.Size = New System.Drawing.Size(197, 139)
        Me.GRB_4.TabIndex = 5
        Me.GRB_4.TabStop = False
        Me.GRB_4.Text = "1.3 Lengths"
        '
        'GRB_ExternalPipe
        '
        Me.GRB_ExternalPipe.Controls.Add(Me.LAB_L23)
        Me.GRB_ExternalPipe.Controls.Add(Me.TXT_Lexternal)
        Me.GRB_ExternalPipe.Controls.Add(Me.Label28)
        Me.GRB_ExternalPipe.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_ExternalPipe.Location = New System.Drawing.Point(3, 91)
        Me.GRB_ExternalPipe.Name = "GRB_ExternalPipe"
        Me.GRB_ExternalPipe.Size = New System.Drawing.Size(191, 45)
        Me.GRB_ExternalPipe.TabIndex = 25
        Me.GRB_ExternalPipe.TabStop = False
        Me.GRB_ExternalPipe.Text = "External casing length"
        Me.GRB_ExternalPipe.Visible = False
        '
        'LAB_L23
        '
        Me.LAB_L23.Location = New System.Drawing.Point(143, 26)
        Me.LAB_L23.Name = "LAB_L23"
        Me.LAB_L23.Size = New System.Drawing.Size(47, 15)
        Me.LAB_L23.TabIndex = 27
        Me.LAB_L23.Text = "% Lfix"
        Me.LAB_L23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Lexternal
        '
        Me.TXT_Lexternal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Lexternal.Location = New System.Drawing.Point(73, 24)
        Me.TXT_Lexternal.Name = "TXT_Lexternal"
        Me.TXT_Lexternal.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Lexternal.TabIndex = 25
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(3, 22)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(70, 25)
        Me.Label28.TabIndex = 26
        Me.Label28.Text = "Lexternal"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(146, 44)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(47, 15)
        Me.LAB_L6.TabIndex = 24
        Me.LAB_L6.Text = "% Lfix"
        Me.LAB_L6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(146, 18)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L5.TabIndex = 23
        Me.LAB_L5.Text = "% Lfix"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 23)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Lfree"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lfix
        '
        Me.TXT_Lfix.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Lfix.Location = New System.Drawing.Point(76, 42)
        Me.TXT_Lfix.Name = "TXT_Lfix"
        Me.TXT_Lfix.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Lfix.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(6, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 25)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Lfix"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lfree
        '
        Me.TXT_Lfree.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Lfree.Location = New System.Drawing.Point(76, 15)
        Me.TXT_Lfree.Name = "TXT_Lfree"
        Me.TXT_Lfree.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Lfree.TabIndex = 0
        '
        'EfgGroupBox5
        '
        Me.EfgGroupBox5.Controls.Add(Me.RBTN_EditSection)
        Me.EfgGroupBox5.Controls.Add(Me.CBX_Index)
        Me.EfgGroupBox5.Controls.Add(Me.Label11)
        Me.EfgGroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5.Location = New System.Drawing.Point(3, 86)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(427, 50)
        Me.EfgGroupBox5.TabIndex = 5
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "2. Support Structural Section Used"
        '
        'RBTN_EditSection
        '
        Me.RBTN_EditSection.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RBTN_EditSection.Id = "e80f7d0d-6d3b-4757-ae7c-17c5bd022851"
        Me.RBTN_EditSection.Location = New System.Drawing.Point(307, 22)
        Me.RBTN_EditSection.Name = "RBTN_EditSection"
        Me.RBTN_EditSection.Size = New System.Drawing.Size(53, 19)
        Me.RBTN_EditSection.TabIndex = 18
        Me.RBTN_EditSection.Text = "Edit"
        '
        'CBX_Index
        '
        Me.CBX_Index.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Index.Location = New System.Drawing.Point(139, 20)
        Me.CBX_Index.Name = "CBX_Index"
        Me.CBX_Index.Size = New System.Drawing.Size(165, 21)
        Me.CBX_Index.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(24, 20)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(109, 19)
        Me.Label11.TabIndex = 14
        Me.Label11.Text = "Structural Section"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label27)
        Me.GroupBox6.Controls.Add(Me.HsectionType)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(427, 70)
        Me.GroupBox6.TabIndex = 10
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "1. Selection of Support Type"
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(56, 13)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(109, 19)
        Me.Label27.TabIndex = 15
        Me.Label27.Text = "General pile type"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'HsectionType
        '
        Me.HsectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HsectionType.Items.AddRange(New Object() {"Helical Pile", "Non Helical Pile"})
        Me.HsectionType.Location = New System.Drawing.Point(180, 13)
        Me.HsectionType.Name = "HsectionType"
        Me.HsectionType.Size = New System.Drawing.Size(180, 21)
        Me.HsectionType.TabIndex = 6
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage7.Controls.Add(Me.GroupBox9)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(442, 463)
        Me.TabPage7.TabIndex = 1
        Me.TabPage7.Text = "Standard Pile Support"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.GroupBox17)
        Me.GroupBox9.Controls.Add(Me.GroupBox10)
        Me.GroupBox9.Controls.Add(Me.GroupBox12)
        Me.GroupBox9.Controls.Add(Me.GroupBox11)
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(5, 6)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(433, 494)
        Me.GroupBox9.TabIndex = 9
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Pile Properties"
        '
        'GroupBox17
        '
        Me.GroupBox17.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox17.Location = New System.Drawing.Point(3, 479)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(427, 34)
        Me.GroupBox17.TabIndex = 25
        Me.GroupBox17.TabStop = False
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.DataGridView1)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox10.Location = New System.Drawing.Point(3, 298)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(427, 181)
        Me.GroupBox10.TabIndex = 11
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "2. Pile Sections"
        '
        'DataGridView1
        '
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DGV_L, Me.DGV_Section, Me.DGV_Edit, Me.NonPrismatic})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(3, 16)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.DataGridView1.Size = New System.Drawing.Size(421, 162)
        Me.DataGridView1.TabIndex = 21
        '
        'DGV_L
        '
        Me.DGV_L.HeaderText = "Length"
        Me.DGV_L.Name = "DGV_L"
        Me.DGV_L.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DGV_Section
        '
        Me.DGV_Section.HeaderText = "Section Type"
        Me.DGV_Section.Name = "DGV_Section"
        '
        'DGV_Edit
        '
        Me.DGV_Edit.HeaderText = "Edit"
        Me.DGV_Edit.Name = "DGV_Edit"
        Me.DGV_Edit.ReadOnly = True
        Me.DGV_Edit.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGV_Edit.Text = "Edit"
        Me.DGV_Edit.ToolTipText = "Edit"
        '
        'NonPrismatic
        '
        Me.NonPrismatic.HeaderText = "Tapered with Previous section"
        Me.NonPrismatic.Name = "NonPrismatic"
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Panel4)
        Me.GroupBox12.Controls.Add(Me.Panel3)
        Me.GroupBox12.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox12.Location = New System.Drawing.Point(3, 158)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(427, 140)
        Me.GroupBox12.TabIndex = 24
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "3. Dimensions"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.PAN_ROTATION)
        Me.Panel4.Controls.Add(Me.GroupBox16)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(202, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(222, 121)
        Me.Panel4.TabIndex = 7
        '
        'PAN_ROTATION
        '
        Me.PAN_ROTATION.Controls.Add(Me.PAN_OFF1)
        Me.PAN_ROTATION.Controls.Add(Me.Label46)
        Me.PAN_ROTATION.Controls.Add(Me.Label40)
        Me.PAN_ROTATION.Controls.Add(Me.TXT_Rotation)
        Me.PAN_ROTATION.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_ROTATION.Location = New System.Drawing.Point(0, 65)
        Me.PAN_ROTATION.Name = "PAN_ROTATION"
        Me.PAN_ROTATION.Size = New System.Drawing.Size(222, 56)
        Me.PAN_ROTATION.TabIndex = 6
        Me.PAN_ROTATION.Visible = False
        '
        'PAN_OFF1
        '
        Me.PAN_OFF1.Controls.Add(Me.LAB_L31)
        Me.PAN_OFF1.Controls.Add(Me.TXT_Loff1)
        Me.PAN_OFF1.Controls.Add(Me.Label48)
        Me.PAN_OFF1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_OFF1.Location = New System.Drawing.Point(0, 0)
        Me.PAN_OFF1.Name = "PAN_OFF1"
        Me.PAN_OFF1.Size = New System.Drawing.Size(222, 30)
        Me.PAN_OFF1.TabIndex = 31
        Me.PAN_OFF1.Visible = False
        '
        'LAB_L31
        '
        Me.LAB_L31.Location = New System.Drawing.Point(146, 5)
        Me.LAB_L31.Name = "LAB_L31"
        Me.LAB_L31.Size = New System.Drawing.Size(47, 15)
        Me.LAB_L31.TabIndex = 27
        Me.LAB_L31.Text = "% Lfix"
        Me.LAB_L31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Loff1
        '
        Me.TXT_Loff1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Loff1.Location = New System.Drawing.Point(76, 3)
        Me.TXT_Loff1.Name = "TXT_Loff1"
        Me.TXT_Loff1.Size = New System.Drawing.Size(69, 20)
        Me.TXT_Loff1.TabIndex = 25
        '
        'Label48
        '
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label48.Location = New System.Drawing.Point(6, 0)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(70, 25)
        Me.Label48.TabIndex = 26
        Me.Label48.Text = "Offset"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.Location = New System.Drawing.Point(3, 31)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(70, 25)
        Me.Label46.TabIndex = 30
        Me.Label46.Text = "Rotation"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label40
        '
        Me.Label40.Location = New System.Drawing.Point(148, 37)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(46, 17)
        Me.Label40.TabIndex = 29
        Me.Label40.Text = "deg"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Rotation
        '
        Me.TXT_Rotation.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Rotation.Location = New System.Drawing.Point(73, 34)
        Me.TXT_Rotation.Name = "TXT_Rotation"
        Me.TXT_Rotation.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Rotation.TabIndex = 27
        '
        'GroupBox16
        '
        Me.GroupBox16.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.GroupBox16.Controls.Add(Me.Panel2)
        Me.GroupBox16.Controls.Add(Me.LAB_L26)
        Me.GroupBox16.Controls.Add(Me.Label43)
        Me.GroupBox16.Controls.Add(Me.NH_TXT_Lfree)
        Me.GroupBox16.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox16.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(222, 65)
        Me.GroupBox16.TabIndex = 5
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "1.3 Lengths"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LAB_L27)
        Me.Panel2.Controls.Add(Me.NH_TXT_Lfix)
        Me.Panel2.Controls.Add(Me.Label44)
        Me.Panel2.Location = New System.Drawing.Point(3, 37)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(194, 22)
        Me.Panel2.TabIndex = 25
        Me.Panel2.Visible = False
        '
        'LAB_L27
        '
        Me.LAB_L27.Location = New System.Drawing.Point(143, 3)
        Me.LAB_L27.Name = "LAB_L27"
        Me.LAB_L27.Size = New System.Drawing.Size(47, 15)
        Me.LAB_L27.TabIndex = 24
        Me.LAB_L27.Text = "% Lfix"
        Me.LAB_L27.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NH_TXT_Lfix
        '
        Me.NH_TXT_Lfix.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NH_TXT_Lfix.Location = New System.Drawing.Point(73, 1)
        Me.NH_TXT_Lfix.Name = "NH_TXT_Lfix"
        Me.NH_TXT_Lfix.Size = New System.Drawing.Size(69, 20)
        Me.NH_TXT_Lfix.TabIndex = 14
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(3, -2)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(70, 25)
        Me.Label44.TabIndex = 15
        Me.Label44.Text = "Lfix"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L26
        '
        Me.LAB_L26.Location = New System.Drawing.Point(146, 18)
        Me.LAB_L26.Name = "LAB_L26"
        Me.LAB_L26.Size = New System.Drawing.Size(45, 16)
        Me.LAB_L26.TabIndex = 23
        Me.LAB_L26.Text = "% Lfix"
        Me.LAB_L26.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(6, 14)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(70, 23)
        Me.Label43.TabIndex = 13
        Me.Label43.Text = "Lfree"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NH_TXT_Lfree
        '
        Me.NH_TXT_Lfree.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NH_TXT_Lfree.Location = New System.Drawing.Point(76, 15)
        Me.NH_TXT_Lfree.Name = "NH_TXT_Lfree"
        Me.NH_TXT_Lfree.Size = New System.Drawing.Size(69, 20)
        Me.NH_TXT_Lfree.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.GroupBox13)
        Me.Panel3.Controls.Add(Me.GroupBox14)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(199, 121)
        Me.Panel3.TabIndex = 6
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.Label31)
        Me.GroupBox13.Controls.Add(Me.NH_TXT_Angle)
        Me.GroupBox13.Controls.Add(Me.Label33)
        Me.GroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox13.Location = New System.Drawing.Point(0, 85)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(199, 36)
        Me.GroupBox13.TabIndex = 4
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "1.2 Angles"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(112, 17)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(46, 17)
        Me.Label31.TabIndex = 26
        Me.Label31.Text = "deg"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NH_TXT_Angle
        '
        Me.NH_TXT_Angle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NH_TXT_Angle.Location = New System.Drawing.Point(37, 14)
        Me.NH_TXT_Angle.Name = "NH_TXT_Angle"
        Me.NH_TXT_Angle.Size = New System.Drawing.Size(72, 20)
        Me.NH_TXT_Angle.TabIndex = 0
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Symbol", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label33.Location = New System.Drawing.Point(21, 14)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(16, 16)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "a"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.PAN_Y1)
        Me.GroupBox14.Controls.Add(Me.LAB_L25)
        Me.GroupBox14.Controls.Add(Me.LAB_L24)
        Me.GroupBox14.Controls.Add(Me.Label37)
        Me.GroupBox14.Controls.Add(Me.NH_TXT_X)
        Me.GroupBox14.Controls.Add(Me.Label38)
        Me.GroupBox14.Controls.Add(Me.NH_TXT_Z)
        Me.GroupBox14.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox14.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(199, 85)
        Me.GroupBox14.TabIndex = 3
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "1.1 Coordinates at top of pile"
        '
        'PAN_Y1
        '
        Me.PAN_Y1.Controls.Add(Me.LAB_L29)
        Me.PAN_Y1.Controls.Add(Me.TXT_Y1)
        Me.PAN_Y1.Controls.Add(Me.Label45)
        Me.PAN_Y1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_Y1.Location = New System.Drawing.Point(3, 60)
        Me.PAN_Y1.Name = "PAN_Y1"
        Me.PAN_Y1.Size = New System.Drawing.Size(193, 22)
        Me.PAN_Y1.TabIndex = 24
        Me.PAN_Y1.Visible = False
        '
        'LAB_L29
        '
        Me.LAB_L29.Location = New System.Drawing.Point(109, 3)
        Me.LAB_L29.Name = "LAB_L29"
        Me.LAB_L29.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L29.TabIndex = 24
        Me.LAB_L29.Text = "% Lfix"
        Me.LAB_L29.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Y1
        '
        Me.TXT_Y1.Location = New System.Drawing.Point(34, 2)
        Me.TXT_Y1.Name = "TXT_Y1"
        Me.TXT_Y1.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Y1.TabIndex = 22
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(18, 4)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(16, 16)
        Me.Label45.TabIndex = 23
        Me.Label45.Text = "Y"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L25
        '
        Me.LAB_L25.Location = New System.Drawing.Point(112, 42)
        Me.LAB_L25.Name = "LAB_L25"
        Me.LAB_L25.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L25.TabIndex = 22
        Me.LAB_L25.Text = "% Lfix"
        Me.LAB_L25.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L24
        '
        Me.LAB_L24.Location = New System.Drawing.Point(112, 17)
        Me.LAB_L24.Name = "LAB_L24"
        Me.LAB_L24.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L24.TabIndex = 21
        Me.LAB_L24.Text = "% Lfix"
        Me.LAB_L24.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(21, 39)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(16, 16)
        Me.Label37.TabIndex = 3
        Me.Label37.Text = "Z"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NH_TXT_X
        '
        Me.NH_TXT_X.Location = New System.Drawing.Point(37, 16)
        Me.NH_TXT_X.Name = "NH_TXT_X"
        Me.NH_TXT_X.Size = New System.Drawing.Size(72, 20)
        Me.NH_TXT_X.TabIndex = 0
        '
        'Label38
        '
        Me.Label38.Location = New System.Drawing.Point(21, 16)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(16, 16)
        Me.Label38.TabIndex = 1
        Me.Label38.Text = "X"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NH_TXT_Z
        '
        Me.NH_TXT_Z.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NH_TXT_Z.Location = New System.Drawing.Point(37, 39)
        Me.NH_TXT_Z.Name = "NH_TXT_Z"
        Me.NH_TXT_Z.Size = New System.Drawing.Size(72, 20)
        Me.NH_TXT_Z.TabIndex = 2
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.PAN_PileTypeMethod)
        Me.GroupBox11.Controls.Add(Me.Label30)
        Me.GroupBox11.Controls.Add(Me.NHsectionType)
        Me.GroupBox11.Controls.Add(Me.PAN_CAISSON)
        Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox11.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(427, 142)
        Me.GroupBox11.TabIndex = 12
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "1. Selection of Support Type"
        '
        'PAN_PileTypeMethod
        '
        Me.PAN_PileTypeMethod.Controls.Add(Me.PAN_DrivenTypes)
        Me.PAN_PileTypeMethod.Controls.Add(Me.CBX_PileTypeMethod)
        Me.PAN_PileTypeMethod.Controls.Add(Me.Label34)
        Me.PAN_PileTypeMethod.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_PileTypeMethod.Location = New System.Drawing.Point(3, 37)
        Me.PAN_PileTypeMethod.Name = "PAN_PileTypeMethod"
        Me.PAN_PileTypeMethod.Size = New System.Drawing.Size(421, 67)
        Me.PAN_PileTypeMethod.TabIndex = 17
        '
        'PAN_DrivenTypes
        '
        Me.PAN_DrivenTypes.Controls.Add(Me.CHK_TipIsPlugged)
        Me.PAN_DrivenTypes.Controls.Add(Me.CBX_DrivenConcType)
        Me.PAN_DrivenTypes.Controls.Add(Me.Label36)
        Me.PAN_DrivenTypes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_DrivenTypes.Location = New System.Drawing.Point(0, 32)
        Me.PAN_DrivenTypes.Name = "PAN_DrivenTypes"
        Me.PAN_DrivenTypes.Size = New System.Drawing.Size(421, 35)
        Me.PAN_DrivenTypes.TabIndex = 20
        Me.PAN_DrivenTypes.Visible = False
        '
        'CHK_TipIsPlugged
        '
        Me.CHK_TipIsPlugged.AutoSize = True
        Me.CHK_TipIsPlugged.Location = New System.Drawing.Point(197, 9)
        Me.CHK_TipIsPlugged.Name = "CHK_TipIsPlugged"
        Me.CHK_TipIsPlugged.Size = New System.Drawing.Size(223, 17)
        Me.CHK_TipIsPlugged.TabIndex = 20
        Me.CHK_TipIsPlugged.Text = "Pile tip is plugged (for open steel sections)"
        Me.CHK_TipIsPlugged.UseVisualStyleBackColor = True
        '
        'CBX_DrivenConcType
        '
        Me.CBX_DrivenConcType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DrivenConcType.Items.AddRange(New Object() {"Precast concrete", "Prestressed concrete"})
        Me.CBX_DrivenConcType.Location = New System.Drawing.Point(83, 7)
        Me.CBX_DrivenConcType.Name = "CBX_DrivenConcType"
        Me.CBX_DrivenConcType.Size = New System.Drawing.Size(106, 21)
        Me.CBX_DrivenConcType.TabIndex = 19
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(3, 7)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(75, 19)
        Me.Label36.TabIndex = 18
        Me.Label36.Text = "Concrete type"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_PileTypeMethod
        '
        Me.CBX_PileTypeMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PileTypeMethod.Items.AddRange(New Object() {"DRILLED", "DRIVEN", "CAISSON", "MICROPILE", "CFA: Cont. Flight Auger", "Drilled in Displacement"})
        Me.CBX_PileTypeMethod.Location = New System.Drawing.Point(168, 5)
        Me.CBX_PileTypeMethod.Name = "CBX_PileTypeMethod"
        Me.CBX_PileTypeMethod.Size = New System.Drawing.Size(247, 21)
        Me.CBX_PileTypeMethod.TabIndex = 17
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(53, 7)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(109, 19)
        Me.Label34.TabIndex = 16
        Me.Label34.Text = "Installation method"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(56, 13)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(109, 19)
        Me.Label30.TabIndex = 15
        Me.Label30.Text = "Type of Support:"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NHsectionType
        '
        Me.NHsectionType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.NHsectionType.Items.AddRange(New Object() {"Helical Pile", "Non Helical Pile"})
        Me.NHsectionType.Location = New System.Drawing.Point(171, 13)
        Me.NHsectionType.Name = "NHsectionType"
        Me.NHsectionType.Size = New System.Drawing.Size(146, 21)
        Me.NHsectionType.TabIndex = 6
        '
        'PAN_CAISSON
        '
        Me.PAN_CAISSON.Controls.Add(Me.BTN_EditBell)
        Me.PAN_CAISSON.Controls.Add(Me.CHK_UseBell)
        Me.PAN_CAISSON.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_CAISSON.Location = New System.Drawing.Point(3, 104)
        Me.PAN_CAISSON.Name = "PAN_CAISSON"
        Me.PAN_CAISSON.Size = New System.Drawing.Size(421, 35)
        Me.PAN_CAISSON.TabIndex = 21
        Me.PAN_CAISSON.Visible = False
        '
        'BTN_EditBell
        '
        Me.BTN_EditBell.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_EditBell.Location = New System.Drawing.Point(168, 3)
        Me.BTN_EditBell.Name = "BTN_EditBell"
        Me.BTN_EditBell.Size = New System.Drawing.Size(247, 27)
        Me.BTN_EditBell.TabIndex = 49
        Me.BTN_EditBell.Text = "Edit bell base dimensions"
        Me.BTN_EditBell.UseVisualStyleBackColor = False
        '
        'CHK_UseBell
        '
        Me.CHK_UseBell.AutoSize = True
        Me.CHK_UseBell.Location = New System.Drawing.Point(39, 9)
        Me.CHK_UseBell.Name = "CHK_UseBell"
        Me.CHK_UseBell.Size = New System.Drawing.Size(111, 17)
        Me.CHK_UseBell.TabIndex = 20
        Me.CHK_UseBell.Text = "Use belled bottom"
        Me.CHK_UseBell.UseVisualStyleBackColor = True
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.BTN_Connectors)
        Me.GroupBox19.Controls.Add(Me.PAN_ADDITIONAL)
        Me.GroupBox19.Controls.Add(Me.TXT_PileName)
        Me.GroupBox19.Controls.Add(Me.Label39)
        Me.GroupBox19.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox19.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(974, 44)
        Me.GroupBox19.TabIndex = 78
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Pile Name"
        '
        'PAN_ADDITIONAL
        '
        Me.PAN_ADDITIONAL.Controls.Add(Me.PAN_SPACING)
        Me.PAN_ADDITIONAL.Controls.Add(Me.CHK_IsFixed)
        Me.PAN_ADDITIONAL.Location = New System.Drawing.Point(465, 6)
        Me.PAN_ADDITIONAL.Name = "PAN_ADDITIONAL"
        Me.PAN_ADDITIONAL.Size = New System.Drawing.Size(496, 32)
        Me.PAN_ADDITIONAL.TabIndex = 16
        '
        'PAN_SPACING
        '
        Me.PAN_SPACING.Controls.Add(Me.LAB_L15)
        Me.PAN_SPACING.Controls.Add(Me.TXT_Spacing)
        Me.PAN_SPACING.Controls.Add(Me.Label41)
        Me.PAN_SPACING.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_SPACING.Location = New System.Drawing.Point(257, 0)
        Me.PAN_SPACING.Name = "PAN_SPACING"
        Me.PAN_SPACING.Size = New System.Drawing.Size(239, 32)
        Me.PAN_SPACING.TabIndex = 26
        '
        'LAB_L15
        '
        Me.LAB_L15.Location = New System.Drawing.Point(170, 6)
        Me.LAB_L15.Name = "LAB_L15"
        Me.LAB_L15.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L15.TabIndex = 24
        Me.LAB_L15.Text = "% Lfix"
        Me.LAB_L15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Spacing
        '
        Me.TXT_Spacing.Location = New System.Drawing.Point(95, 5)
        Me.TXT_Spacing.Name = "TXT_Spacing"
        Me.TXT_Spacing.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Spacing.TabIndex = 22
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(-19, 7)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(108, 16)
        Me.Label41.TabIndex = 23
        Me.Label41.Text = "Spacing"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_IsFixed
        '
        Me.CHK_IsFixed.AutoSize = True
        Me.CHK_IsFixed.Location = New System.Drawing.Point(3, 6)
        Me.CHK_IsFixed.Name = "CHK_IsFixed"
        Me.CHK_IsFixed.Size = New System.Drawing.Size(204, 17)
        Me.CHK_IsFixed.TabIndex = 25
        Me.CHK_IsFixed.Text = "Pile is fixed in pile cap against rotation"
        Me.CHK_IsFixed.UseVisualStyleBackColor = True
        '
        'TXT_PileName
        '
        Me.TXT_PileName.Location = New System.Drawing.Point(73, 14)
        Me.TXT_PileName.Name = "TXT_PileName"
        Me.TXT_PileName.Size = New System.Drawing.Size(126, 20)
        Me.TXT_PileName.TabIndex = 2
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(22, 14)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(48, 18)
        Me.Label39.TabIndex = 3
        Me.Label39.Text = "Name"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage_E)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPageLateral)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(988, 565)
        Me.TabControl1.TabIndex = 0
        '
        'BTN_Connectors
        '
        Me.BTN_Connectors.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_Connectors.Location = New System.Drawing.Point(290, 3)
        Me.BTN_Connectors.Name = "BTN_Connectors"
        Me.BTN_Connectors.Size = New System.Drawing.Size(156, 32)
        Me.BTN_Connectors.TabIndex = 46
        Me.BTN_Connectors.Text = "Connectors to other elements"
        Me.BTN_Connectors.UseVisualStyleBackColor = False
        Me.BTN_Connectors.Visible = False
        '
        'FRM_HelicalPileSupport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(988, 597)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_HelicalPileSupport"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit Pile Dimensions and Data"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.CNTM_LuV.ResumeLayout(False)
        Me.CNTM_kUnbraced.ResumeLayout(False)
        Me.TabPageLateral.ResumeLayout(False)
        CType(Me.DGV_LAT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        CType(Me.DGV_Py, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage_E.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.EfgGroupBox15.ResumeLayout(False)
        Me.GRB_Tloss.ResumeLayout(False)
        Me.PAN_LossZinc.ResumeLayout(False)
        CType(Me.DGV_PLATE_XML, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EfgGroupBox14.ResumeLayout(False)
        Me.EfgGroupBox13.ResumeLayout(False)
        Me.EfgGroupBox6.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.PAN_COR.ResumeLayout(False)
        Me.GRB_Galvanize.ResumeLayout(False)
        Me.GRB_Galvanize.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GRB_Unbraced.ResumeLayout(False)
        Me.GRB_Unbraced.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.EfgGroupBox10.ResumeLayout(False)
        Me.EfgGroupBox10.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        CType(Me.Slider2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox8.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox7.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.EfgGroupBox8.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.PAN_ShaftGrout.ResumeLayout(False)
        Me.PAN_ShaftGrout.PerformLayout()
        Me.PAN_ShaftGroutL.ResumeLayout(False)
        Me.PAN_ShaftGroutL.PerformLayout()
        Me.EfgGroupBox1.ResumeLayout(False)
        Me.GRB_5.ResumeLayout(False)
        Me.GRB_5.PerformLayout()
        Me.GRB_3.ResumeLayout(False)
        Me.GRB_3.PerformLayout()
        Me.PAN_Y2.ResumeLayout(False)
        Me.PAN_Y2.PerformLayout()
        Me.GRB_4.ResumeLayout(False)
        Me.GRB_4.PerformLayout()
        Me.GRB_ExternalPipe.ResumeLayout(False)
        Me.GRB_ExternalPipe.PerformLayout()
        Me.EfgGroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox12.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.PAN_ROTATION.ResumeLayout(False)
        Me.PAN_ROTATION.PerformLayout()
        Me.PAN_OFF1.ResumeLayout(False)
        Me.PAN_OFF1.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.PAN_Y1.ResumeLayout(False)
        Me.PAN_Y1.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.PAN_PileTypeMethod.ResumeLayout(False)
        Me.PAN_DrivenTypes.ResumeLayout(False)
        Me.PAN_DrivenTypes.PerformLayout()
        Me.PAN_CAISSON.ResumeLayout(False)
        Me.PAN_CAISSON.PerformLayout()
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.PAN_ADDITIONAL.ResumeLayout(False)
        Me.PAN_ADDITIONAL.PerformLayout()
        Me.PAN_SPACING.ResumeLayout(False)
        Me.PAN_SPACING.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
End Namespace
