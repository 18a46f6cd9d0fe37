Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ProjectData_DS
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProjectData_DS))
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TXT_UnitsF = New System.Windows.Forms.TextBox()
        Me.TXT_UnitsS = New System.Windows.Forms.TextBox()
        Me.TXT_UnitsL = New System.Windows.Forms.TextBox()
        Me.TXT_UnitsDS = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.RB_English = New System.Windows.Forms.RadioButton()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.RB_Metric = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.RB_Metric2 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RB_Metric1 = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.RB_Metric3 = New System.Windows.Forms.RadioButton()
        Me.TXT_UnitsD = New System.Windows.Forms.TextBox()
        Me.RB_Metric4 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_FileNumber = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Engineer = New System.Windows.Forms.TextBox()
        Me.TXT_ProjectName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_ProjectDescription = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CHK_LinkDesignSection = New System.Windows.Forms.CheckBox()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.EfgGroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_SectionName = New Elegant.Ui.TextBox()
        Me.EfgGroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBX_Boring = New Elegant.Ui.ComboBox()
        Me.Label17 = New Elegant.Ui.Label()
        Me.EfgGroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LAB_L4 = New Elegant.Ui.Label()
        Me.LAB_L2 = New Elegant.Ui.Label()
        Me.LAB_L3 = New Elegant.Ui.Label()
        Me.LAB_L1 = New Elegant.Ui.Label()
        Me.Label13 = New Elegant.Ui.Label()
        Me.Label12 = New Elegant.Ui.Label()
        Me.Label11 = New Elegant.Ui.Label()
        Me.Label10 = New Elegant.Ui.Label()
        Me.TXT_Right = New Elegant.Ui.TextBox()
        Me.TXT_Left = New Elegant.Ui.TextBox()
        Me.TXT_Bot = New Elegant.Ui.TextBox()
        Me.TXT_Top = New Elegant.Ui.TextBox()
        Me.EfgGroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CHK_AddRightWall = New Elegant.Ui.CheckBox()
        Me.EfgGroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label19 = New Elegant.Ui.Label()
        Me.Label18 = New Elegant.Ui.Label()
        Me.Label16 = New Elegant.Ui.Label()
        Me.TXT_Yangle = New Elegant.Ui.TextBox()
        Me.Label15 = New Elegant.Ui.Label()
        Me.EfgGroupBox6 = New System.Windows.Forms.GroupBox()
        Me.CHK_DoNotLinkAnalysisType = New System.Windows.Forms.CheckBox()
        Me.CBX_BaseDS = New Elegant.Ui.ComboBox()
        Me.LAB_BASE = New Elegant.Ui.Label()
        Me.BTNok = New Elegant.Ui.Button()
        Me.BTNcancel = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GRB_Shape = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TXT_ExcavationLength = New Elegant.Ui.TextBox()
        Me.LAB_L5 = New Elegant.Ui.Label()
        Me.Label20 = New Elegant.Ui.Label()
        Me.CBX_Shape = New Elegant.Ui.ComboBox()
        Me.CHK_DoNotLinkWallFriction = New System.Windows.Forms.CheckBox()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.EfgGroupBox1.SuspendLayout()
        Me.EfgGroupBox2.SuspendLayout()
        Me.EfgGroupBox3.SuspendLayout()
        Me.EfgGroupBox4.SuspendLayout()
        Me.EfgGroupBox5.SuspendLayout()
        Me.EfgGroupBox6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GRB_Shape.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'TXT_UnitsF
        '
        Me.TXT_UnitsF.Enabled = False
        Me.TXT_UnitsF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_UnitsF.Location = New System.Drawing.Point(262, 19)
        Me.TXT_UnitsF.Name = "TXT_UnitsF"
        Me.TXT_UnitsF.Size = New System.Drawing.Size(64, 20)
        Me.TXT_UnitsF.TabIndex = 7
        Me.TXT_UnitsF.Text = "kips"
        '
        'TXT_UnitsS
        '
        Me.TXT_UnitsS.Enabled = False
        Me.TXT_UnitsS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_UnitsS.Location = New System.Drawing.Point(262, 41)
        Me.TXT_UnitsS.Name = "TXT_UnitsS"
        Me.TXT_UnitsS.Size = New System.Drawing.Size(64, 20)
        Me.TXT_UnitsS.TabIndex = 8
        Me.TXT_UnitsS.Text = "ksf"
        '
        'TXT_UnitsL
        '
        Me.TXT_UnitsL.Enabled = False
        Me.TXT_UnitsL.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_UnitsL.Location = New System.Drawing.Point(86, 17)
        Me.TXT_UnitsL.Name = "TXT_UnitsL"
        Me.TXT_UnitsL.Size = New System.Drawing.Size(64, 20)
        Me.TXT_UnitsL.TabIndex = 5
        Me.TXT_UnitsL.Text = "ft"
        '
        'TXT_UnitsDS
        '
        Me.TXT_UnitsDS.Enabled = False
        Me.TXT_UnitsDS.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_UnitsDS.Location = New System.Drawing.Point(262, 66)
        Me.TXT_UnitsDS.Name = "TXT_UnitsDS"
        Me.TXT_UnitsDS.Size = New System.Drawing.Size(64, 20)
        Me.TXT_UnitsDS.TabIndex = 9
        Me.TXT_UnitsDS.Text = "pcf"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(182, 66)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 16)
        Me.Label9.TabIndex = 4
        Me.Label9.Text = "Density"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_English
        '
        Me.RB_English.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_English.Location = New System.Drawing.Point(7, 81)
        Me.RB_English.Name = "RB_English"
        Me.RB_English.Size = New System.Drawing.Size(179, 23)
        Me.RB_English.TabIndex = 10
        Me.RB_English.Text = "Use English Units"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(182, 41)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 16)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Stress"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_Metric
        '
        Me.RB_Metric.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_Metric.Location = New System.Drawing.Point(7, 102)
        Me.RB_Metric.Name = "RB_Metric"
        Me.RB_Metric.Size = New System.Drawing.Size(232, 19)
        Me.RB_Metric.TabIndex = 11
        Me.RB_Metric.Text = "Use Metric Units (SI standard, kN, m, cm)"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(182, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(80, 16)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Force"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_Metric2
        '
        Me.RB_Metric2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_Metric2.Location = New System.Drawing.Point(7, 140)
        Me.RB_Metric2.Name = "RB_Metric2"
        Me.RB_Metric2.Size = New System.Drawing.Size(250, 19)
        Me.RB_Metric2.TabIndex = 12
        Me.RB_Metric2.Text = "Use Engineering Metric Units (Tons, m, cm)"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(38, 17)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Length"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_Metric1
        '
        Me.RB_Metric1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_Metric1.Location = New System.Drawing.Point(7, 123)
        Me.RB_Metric1.Name = "RB_Metric1"
        Me.RB_Metric1.Size = New System.Drawing.Size(168, 16)
        Me.RB_Metric1.TabIndex = 13
        Me.RB_Metric1.Text = "Use Metric Units (N, m, mm)"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 41)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(84, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Displacements"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'RB_Metric3
        '
        Me.RB_Metric3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_Metric3.Location = New System.Drawing.Point(7, 159)
        Me.RB_Metric3.Name = "RB_Metric3"
        Me.RB_Metric3.Size = New System.Drawing.Size(250, 19)
        Me.RB_Metric3.TabIndex = 14
        Me.RB_Metric3.Text = "Use Engineering Metric Units (kgf, m, cm)"
        '
        'TXT_UnitsD
        '
        Me.TXT_UnitsD.Enabled = False
        Me.TXT_UnitsD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_UnitsD.Location = New System.Drawing.Point(86, 41)
        Me.TXT_UnitsD.Name = "TXT_UnitsD"
        Me.TXT_UnitsD.Size = New System.Drawing.Size(64, 20)
        Me.TXT_UnitsD.TabIndex = 6
        Me.TXT_UnitsD.Text = "in"
        '
        'RB_Metric4
        '
        Me.RB_Metric4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RB_Metric4.Location = New System.Drawing.Point(7, 180)
        Me.RB_Metric4.Name = "RB_Metric4"
        Me.RB_Metric4.Size = New System.Drawing.Size(250, 19)
        Me.RB_Metric4.TabIndex = 15
        Me.RB_Metric4.Text = "Use Consistent SI (kN, m , m)"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_Metric4)
        Me.GroupBox1.Controls.Add(Me.TXT_UnitsD)
        Me.GroupBox1.Controls.Add(Me.RB_Metric3)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.RB_Metric1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.RB_Metric2)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.RB_Metric)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.RB_English)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.TXT_UnitsDS)
        Me.GroupBox1.Controls.Add(Me.TXT_UnitsL)
        Me.GroupBox1.Controls.Add(Me.TXT_UnitsS)
        Me.GroupBox1.Controls.Add(Me.TXT_UnitsF)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(409, 191)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(332, 205)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Unit Options"
        Me.GroupBox1.Visible = False
        '
        'TXT_FileNumber
        '
        Me.TXT_FileNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_FileNumber.Location = New System.Drawing.Point(82, 41)
        Me.TXT_FileNumber.Name = "TXT_FileNumber"
        Me.TXT_FileNumber.Size = New System.Drawing.Size(244, 20)
        Me.TXT_FileNumber.TabIndex = 10
        Me.TXT_FileNumber.Text = "10000"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(13, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 18)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Prepared By"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(4, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 26)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Project Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Engineer
        '
        Me.TXT_Engineer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_Engineer.Location = New System.Drawing.Point(82, 61)
        Me.TXT_Engineer.Name = "TXT_Engineer"
        Me.TXT_Engineer.Size = New System.Drawing.Size(244, 20)
        Me.TXT_Engineer.TabIndex = 13
        Me.TXT_Engineer.Text = "Engineer"
        '
        'TXT_ProjectName
        '
        Me.TXT_ProjectName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_ProjectName.Location = New System.Drawing.Point(82, 16)
        Me.TXT_ProjectName.Name = "TXT_ProjectName"
        Me.TXT_ProjectName.Size = New System.Drawing.Size(244, 20)
        Me.TXT_ProjectName.TabIndex = 8
        Me.TXT_ProjectName.Text = "My Project"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 20)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "File Number"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ProjectDescription
        '
        Me.TXT_ProjectDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_ProjectDescription.Location = New System.Drawing.Point(13, 97)
        Me.TXT_ProjectDescription.Multiline = True
        Me.TXT_ProjectDescription.Name = "TXT_ProjectDescription"
        Me.TXT_ProjectDescription.Size = New System.Drawing.Size(313, 73)
        Me.TXT_ProjectDescription.TabIndex = 14
        Me.TXT_ProjectDescription.Text = "Project Description"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(13, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(264, 16)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Additional Description"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.TXT_ProjectDescription)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.TXT_ProjectName)
        Me.GroupBox3.Controls.Add(Me.TXT_Engineer)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.TXT_FileNumber)
        Me.GroupBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(409, 9)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(332, 182)
        Me.GroupBox3.TabIndex = 24
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Project Information"
        Me.GroupBox3.Visible = False
        '
        'CHK_LinkDesignSection
        '
        Me.CHK_LinkDesignSection.Location = New System.Drawing.Point(6, 16)
        Me.CHK_LinkDesignSection.Name = "CHK_LinkDesignSection"
        Me.CHK_LinkDesignSection.Size = New System.Drawing.Size(365, 60)
        Me.CHK_LinkDesignSection.TabIndex = 1
        Me.CHK_LinkDesignSection.Text = resources.GetString("CHK_LinkDesignSection.Text")
        Me.CHK_LinkDesignSection.UseVisualStyleBackColor = True
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.AllowGlass = False
        Me.FormFrameSkinner1.Form = Me
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.Controls.Add(Me.TXT_SectionName)
        Me.EfgGroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(407, 43)
        Me.EfgGroupBox1.TabIndex = 38
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "1. Design Section Name"
        '
        'TXT_SectionName
        '
        Me.TXT_SectionName.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SectionName.Id = "4d859d4a-0287-4032-8d6b-57c62467f318"
        Me.TXT_SectionName.Location = New System.Drawing.Point(6, 16)
        Me.TXT_SectionName.Name = "TXT_SectionName"
        Me.TXT_SectionName.Size = New System.Drawing.Size(365, 21)
        Me.TXT_SectionName.TabIndex = 0
        Me.TXT_SectionName.Text = "My Project"
        Me.TXT_SectionName.TextEditorWidth = 359
        '
        'EfgGroupBox2
        '
        Me.EfgGroupBox2.Controls.Add(Me.CBX_Boring)
        Me.EfgGroupBox2.Controls.Add(Me.Label17)
        Me.EfgGroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox2.Location = New System.Drawing.Point(0, 43)
        Me.EfgGroupBox2.Name = "EfgGroupBox2"
        Me.EfgGroupBox2.Size = New System.Drawing.Size(407, 43)
        Me.EfgGroupBox2.TabIndex = 39
        Me.EfgGroupBox2.TabStop = False
        Me.EfgGroupBox2.Text = "2. Soil Stratigraphy - Boring"
        '
        'CBX_Boring
        '
        Me.CBX_Boring.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Boring.FormattingEnabled = False
        Me.CBX_Boring.Id = "f1d6fb81-ca3f-4bd0-9938-4ab6875de9b4"
        Me.CBX_Boring.Location = New System.Drawing.Point(235, 16)
        Me.CBX_Boring.Name = "CBX_Boring"
        Me.CBX_Boring.Size = New System.Drawing.Size(136, 21)
        Me.CBX_Boring.TabIndex = 1
        Me.CBX_Boring.TextEditorWidth = 117
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(6, 20)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(228, 13)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "This design section uses Stratigraphy or Boring"
        '
        'EfgGroupBox3
        '
        Me.EfgGroupBox3.Controls.Add(Me.LAB_L4)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_L2)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_L3)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_L1)
        Me.EfgGroupBox3.Controls.Add(Me.Label13)
        Me.EfgGroupBox3.Controls.Add(Me.Label12)
        Me.EfgGroupBox3.Controls.Add(Me.Label11)
        Me.EfgGroupBox3.Controls.Add(Me.Label10)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_Right)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_Left)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_Bot)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_Top)
        Me.EfgGroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox3.Location = New System.Drawing.Point(0, 86)
        Me.EfgGroupBox3.Name = "EfgGroupBox3"
        Me.EfgGroupBox3.Size = New System.Drawing.Size(407, 90)
        Me.EfgGroupBox3.TabIndex = 40
        Me.EfgGroupBox3.TabStop = False
        Me.EfgGroupBox3.Text = "3. Boundaries / Model Limits"
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(226, 66)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(18, 13)
        Me.LAB_L4.TabIndex = 11
        Me.LAB_L4.Text = "lbl"
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(226, 20)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(18, 13)
        Me.LAB_L2.TabIndex = 10
        Me.LAB_L2.Text = "lbl"
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(316, 43)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(18, 13)
        Me.LAB_L3.TabIndex = 9
        Me.LAB_L3.Text = "lbl"
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(136, 43)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(18, 13)
        Me.LAB_L1.TabIndex = 8
        Me.LAB_L1.Text = "lbl"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(108, 66)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(48, 13)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "Bottom"
        Me.Label13.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(108, 20)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(48, 13)
        Me.Label12.TabIndex = 6
        Me.Label12.Text = "Top"
        Me.Label12.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(198, 43)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(48, 13)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Right"
        Me.Label11.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 43)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(60, 13)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Left"
        Me.Label10.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Right
        '
        Me.TXT_Right.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Right.Id = "53b9ae39-dc6a-4af5-86ca-39cdba1b38f3"
        Me.TXT_Right.Location = New System.Drawing.Point(249, 39)
        Me.TXT_Right.Name = "TXT_Right"
        Me.TXT_Right.Size = New System.Drawing.Size(64, 21)
        Me.TXT_Right.TabIndex = 3
        Me.TXT_Right.Text = "100"
        Me.TXT_Right.TextEditorWidth = 58
        '
        'TXT_Left
        '
        Me.TXT_Left.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Left.Id = "fe77199a-ec6a-4676-be02-f28b45efdfaf"
        Me.TXT_Left.Location = New System.Drawing.Point(69, 39)
        Me.TXT_Left.Name = "TXT_Left"
        Me.TXT_Left.Size = New System.Drawing.Size(64, 21)
        Me.TXT_Left.TabIndex = 2
        Me.TXT_Left.Text = "-100"
        Me.TXT_Left.TextEditorWidth = 58
        '
        'TXT_Bot
        '
        Me.TXT_Bot.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Bot.Id = "3c560d0b-0ed7-474e-aee7-54e55584b5eb"
        Me.TXT_Bot.Location = New System.Drawing.Point(159, 62)
        Me.TXT_Bot.Name = "TXT_Bot"
        Me.TXT_Bot.Size = New System.Drawing.Size(64, 21)
        Me.TXT_Bot.TabIndex = 1
        Me.TXT_Bot.Text = "0"
        Me.TXT_Bot.TextEditorWidth = 58
        '
        'TXT_Top
        '
        Me.TXT_Top.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Top.Id = "5b6f2311-01be-494c-9607-6750182f597e"
        Me.TXT_Top.Location = New System.Drawing.Point(159, 16)
        Me.TXT_Top.Name = "TXT_Top"
        Me.TXT_Top.Size = New System.Drawing.Size(64, 21)
        Me.TXT_Top.TabIndex = 0
        Me.TXT_Top.Text = "200"
        Me.TXT_Top.TextEditorWidth = 58
        '
        'EfgGroupBox4
        '
        Me.EfgGroupBox4.Controls.Add(Me.CHK_AddRightWall)
        Me.EfgGroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox4.Location = New System.Drawing.Point(0, 176)
        Me.EfgGroupBox4.Name = "EfgGroupBox4"
        Me.EfgGroupBox4.Size = New System.Drawing.Size(407, 34)
        Me.EfgGroupBox4.TabIndex = 41
        Me.EfgGroupBox4.TabStop = False
        Me.EfgGroupBox4.Text = "4. Right Wall (2nd Wall)"
        '
        'CHK_AddRightWall
        '
        Me.CHK_AddRightWall.Id = "607ff2d1-d68b-4ba5-a972-b8931f4e37c7"
        Me.CHK_AddRightWall.Location = New System.Drawing.Point(6, 14)
        Me.CHK_AddRightWall.Name = "CHK_AddRightWall"
        Me.CHK_AddRightWall.Size = New System.Drawing.Size(365, 16)
        Me.CHK_AddRightWall.TabIndex = 0
        Me.CHK_AddRightWall.Text = "Use right wall (add second wall on right)"
        '
        'EfgGroupBox5
        '
        Me.EfgGroupBox5.Controls.Add(Me.Label19)
        Me.EfgGroupBox5.Controls.Add(Me.Label18)
        Me.EfgGroupBox5.Controls.Add(Me.Label16)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_Yangle)
        Me.EfgGroupBox5.Controls.Add(Me.Label15)
        Me.EfgGroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5.Location = New System.Drawing.Point(0, 210)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(407, 69)
        Me.EfgGroupBox5.TabIndex = 42
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "5. Wall In-Plane Rotation"
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(6, 51)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(365, 13)
        Me.Label19.TabIndex = 4
        Me.Label19.Text = "effect, change the angle say 10 degrees and go to View Top-Plan."
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(6, 38)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(365, 13)
        Me.Label18.TabIndex = 3
        Me.Label18.Text = "This angle rotates the wall angle from the horizontal y-y' axis. To see the"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(182, 20)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(38, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "deg"
        '
        'TXT_Yangle
        '
        Me.TXT_Yangle.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Yangle.Id = "c008e8cb-e00c-40b8-8738-57698292d36f"
        Me.TXT_Yangle.Location = New System.Drawing.Point(138, 16)
        Me.TXT_Yangle.Name = "TXT_Yangle"
        Me.TXT_Yangle.Size = New System.Drawing.Size(41, 21)
        Me.TXT_Yangle.TabIndex = 1
        Me.TXT_Yangle.Text = "0"
        Me.TXT_Yangle.TextEditorWidth = 35
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(6, 20)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(129, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Angle in plane from y-y' axis"
        '
        'EfgGroupBox6
        '
        Me.EfgGroupBox6.Controls.Add(Me.CHK_DoNotLinkWallFriction)
        Me.EfgGroupBox6.Controls.Add(Me.CHK_DoNotLinkAnalysisType)
        Me.EfgGroupBox6.Controls.Add(Me.CBX_BaseDS)
        Me.EfgGroupBox6.Controls.Add(Me.LAB_BASE)
        Me.EfgGroupBox6.Controls.Add(Me.CHK_LinkDesignSection)
        Me.EfgGroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox6.Location = New System.Drawing.Point(0, 279)
        Me.EfgGroupBox6.Name = "EfgGroupBox6"
        Me.EfgGroupBox6.Size = New System.Drawing.Size(407, 145)
        Me.EfgGroupBox6.TabIndex = 43
        Me.EfgGroupBox6.TabStop = False
        Me.EfgGroupBox6.Text = "6. Link Design Section to a Base Design Section"
        '
        'CHK_DoNotLinkAnalysisType
        '
        Me.CHK_DoNotLinkAnalysisType.Location = New System.Drawing.Point(31, 102)
        Me.CHK_DoNotLinkAnalysisType.Name = "CHK_DoNotLinkAnalysisType"
        Me.CHK_DoNotLinkAnalysisType.Size = New System.Drawing.Size(340, 20)
        Me.CHK_DoNotLinkAnalysisType.TabIndex = 4
        Me.CHK_DoNotLinkAnalysisType.Text = "Do not link analysis type (Limit-equilibrium, non-linear)"
        Me.CHK_DoNotLinkAnalysisType.UseVisualStyleBackColor = True
        '
        'CBX_BaseDS
        '
        Me.CBX_BaseDS.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_BaseDS.Editable = False
        Me.CBX_BaseDS.FormattingEnabled = False
        Me.CBX_BaseDS.Id = "23936c2e-715d-4a79-89a1-f25ace305307"
        Me.CBX_BaseDS.Location = New System.Drawing.Point(108, 78)
        Me.CBX_BaseDS.Name = "CBX_BaseDS"
        Me.CBX_BaseDS.Size = New System.Drawing.Size(263, 21)
        Me.CBX_BaseDS.TabIndex = 3
        Me.CBX_BaseDS.TextEditorWidth = 244
        Me.CBX_BaseDS.Visible = False
        '
        'LAB_BASE
        '
        Me.LAB_BASE.Location = New System.Drawing.Point(6, 82)
        Me.LAB_BASE.Name = "LAB_BASE"
        Me.LAB_BASE.Size = New System.Drawing.Size(99, 13)
        Me.LAB_BASE.TabIndex = 2
        Me.LAB_BASE.Text = "Base Design Section"
        '
        'BTNok
        '
        Me.BTNok.Id = "e65d6a18-5b27-4f8f-aafa-2ebd48bf881a"
        Me.BTNok.Location = New System.Drawing.Point(218, 0)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(75, 23)
        Me.BTNok.TabIndex = 44
        Me.BTNok.Text = "OK"
        '
        'BTNcancel
        '
        Me.BTNcancel.Id = "6b1a5bcc-fad0-4dff-8919-925f505c5edf"
        Me.BTNcancel.Location = New System.Drawing.Point(302, 0)
        Me.BTNcancel.Name = "BTNcancel"
        Me.BTNcancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNcancel.TabIndex = 45
        Me.BTNcancel.Text = "Cancel"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNok)
        Me.Panel1.Controls.Add(Me.BTNcancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 494)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(407, 24)
        Me.Panel1.TabIndex = 46
        '
        'GRB_Shape
        '
        Me.GRB_Shape.Controls.Add(Me.Panel2)
        Me.GRB_Shape.Controls.Add(Me.CBX_Shape)
        Me.GRB_Shape.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Shape.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Shape.Location = New System.Drawing.Point(0, 424)
        Me.GRB_Shape.Name = "GRB_Shape"
        Me.GRB_Shape.Size = New System.Drawing.Size(407, 65)
        Me.GRB_Shape.TabIndex = 47
        Me.GRB_Shape.TabStop = False
        Me.GRB_Shape.Text = "6. Excavation shape"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TXT_ExcavationLength)
        Me.Panel2.Controls.Add(Me.LAB_L5)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Location = New System.Drawing.Point(22, 39)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(369, 22)
        Me.Panel2.TabIndex = 12
        Me.Panel2.Visible = False
        '
        'TXT_ExcavationLength
        '
        Me.TXT_ExcavationLength.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ExcavationLength.Id = "53d4eb17-e270-4cbc-9c94-a80c13603a7b"
        Me.TXT_ExcavationLength.Location = New System.Drawing.Point(87, 0)
        Me.TXT_ExcavationLength.Name = "TXT_ExcavationLength"
        Me.TXT_ExcavationLength.Size = New System.Drawing.Size(64, 21)
        Me.TXT_ExcavationLength.TabIndex = 9
        Me.TXT_ExcavationLength.Text = "-100"
        Me.TXT_ExcavationLength.TextEditorWidth = 58
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(154, 4)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(31, 13)
        Me.LAB_L5.TabIndex = 11
        Me.LAB_L5.Text = "lbl"
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(24, 4)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(60, 13)
        Me.Label20.TabIndex = 10
        Me.Label20.Text = "Length"
        Me.Label20.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Shape
        '
        Me.CBX_Shape.BackColor = System.Drawing.SystemColors.Window
        Me.CBX_Shape.Editable = False
        Me.CBX_Shape.FormattingEnabled = False
        Me.CBX_Shape.Id = "ba25db1a-0af5-4adf-a275-e56aa527868e"
        Me.CBX_Shape.Items.AddRange(New Object() {"Long 2D excavation", "Box type (rectangular)", "Circular shaft", "Corner (enables out-of plane for supports)"})
        Me.CBX_Shape.Location = New System.Drawing.Point(108, 14)
        Me.CBX_Shape.Name = "CBX_Shape"
        Me.CBX_Shape.Size = New System.Drawing.Size(263, 21)
        Me.CBX_Shape.TabIndex = 4
        Me.CBX_Shape.TextEditorWidth = 244
        Me.CBX_Shape.Visible = False
        '
        'CHK_DoNotLinkWallFriction
        '
        Me.CHK_DoNotLinkWallFriction.Location = New System.Drawing.Point(31, 125)
        Me.CHK_DoNotLinkWallFriction.Name = "CHK_DoNotLinkWallFriction"
        Me.CHK_DoNotLinkWallFriction.Size = New System.Drawing.Size(340, 20)
        Me.CHK_DoNotLinkWallFriction.TabIndex = 5
        Me.CHK_DoNotLinkWallFriction.Text = "Do not link wall friction"
        Me.CHK_DoNotLinkWallFriction.UseVisualStyleBackColor = True
        '
        'ProjectData_DS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(407, 518)
        Me.Controls.Add(Me.GRB_Shape)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.EfgGroupBox6)
        Me.Controls.Add(Me.EfgGroupBox5)
        Me.Controls.Add(Me.EfgGroupBox4)
        Me.Controls.Add(Me.EfgGroupBox3)
        Me.Controls.Add(Me.EfgGroupBox2)
        Me.Controls.Add(Me.EfgGroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProjectData_DS"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Design Section Name and General Data"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.EfgGroupBox1.ResumeLayout(False)
        Me.EfgGroupBox1.PerformLayout()
        Me.EfgGroupBox2.ResumeLayout(False)
        Me.EfgGroupBox2.PerformLayout()
        Me.EfgGroupBox3.ResumeLayout(False)
        Me.EfgGroupBox3.PerformLayout()
        Me.EfgGroupBox4.ResumeLayout(False)
        Me.EfgGroupBox5.ResumeLayout(False)
        Me.EfgGroupBox5.PerformLayout()
        Me.EfgGroupBox6.ResumeLayout(False)
        Me.EfgGroupBox6.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GRB_Shape.ResumeLayout(False)
        Me.GRB_Shape.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents CHK_LinkDesignSection As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_ProjectDescription As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_ProjectName As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Engineer As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_FileNumber As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Metric4 As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_UnitsD As System.Windows.Forms.TextBox
    Friend WithEvents RB_Metric3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents RB_Metric1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RB_Metric2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents RB_Metric As System.Windows.Forms.RadioButton
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RB_English As System.Windows.Forms.RadioButton
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_UnitsDS As System.Windows.Forms.TextBox
    Friend WithEvents TXT_UnitsL As System.Windows.Forms.TextBox
    Friend WithEvents TXT_UnitsS As System.Windows.Forms.TextBox
    Friend WithEvents TXT_UnitsF As System.Windows.Forms.TextBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents EfgGroupBox1 As GroupBox
    Friend WithEvents TXT_SectionName As Elegant.Ui.TextBox
    Friend WithEvents EfgGroupBox2 As GroupBox
    Friend WithEvents CBX_Boring As Elegant.Ui.ComboBox
    Friend WithEvents Label17 As Elegant.Ui.Label
    Friend WithEvents EfgGroupBox3 As GroupBox
    Friend WithEvents TXT_Right As Elegant.Ui.TextBox
    Friend WithEvents TXT_Left As Elegant.Ui.TextBox
    Friend WithEvents TXT_Bot As Elegant.Ui.TextBox
    Friend WithEvents TXT_Top As Elegant.Ui.TextBox
    Friend WithEvents LAB_L3 As Elegant.Ui.Label
    Friend WithEvents LAB_L1 As Elegant.Ui.Label
    Friend WithEvents Label13 As Elegant.Ui.Label
    Friend WithEvents Label12 As Elegant.Ui.Label
    Friend WithEvents Label11 As Elegant.Ui.Label
    Friend WithEvents Label10 As Elegant.Ui.Label
    Friend WithEvents LAB_L4 As Elegant.Ui.Label
    Friend WithEvents LAB_L2 As Elegant.Ui.Label
    Friend WithEvents EfgGroupBox4 As GroupBox
    Friend WithEvents CHK_AddRightWall As Elegant.Ui.CheckBox
    Friend WithEvents EfgGroupBox5 As GroupBox
    Friend WithEvents Label18 As Elegant.Ui.Label
    Friend WithEvents Label16 As Elegant.Ui.Label
    Friend WithEvents TXT_Yangle As Elegant.Ui.TextBox
    Friend WithEvents Label15 As Elegant.Ui.Label
    Friend WithEvents Label19 As Elegant.Ui.Label
    Friend WithEvents EfgGroupBox6 As GroupBox
    Friend WithEvents CBX_BaseDS As Elegant.Ui.ComboBox
    Friend WithEvents LAB_BASE As Elegant.Ui.Label
    Friend WithEvents BTNcancel As Elegant.Ui.Button
    Friend WithEvents BTNok As Elegant.Ui.Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents GRB_Shape As GroupBox
    Friend WithEvents CBX_Shape As Elegant.Ui.ComboBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents TXT_ExcavationLength As Elegant.Ui.TextBox
    Friend WithEvents LAB_L5 As Elegant.Ui.Label
    Friend WithEvents Label20 As Elegant.Ui.Label
    Friend WithEvents CHK_DoNotLinkAnalysisType As CheckBox
    Friend WithEvents CHK_DoNotLinkWallFriction As CheckBox
End Class
End Namespace
