Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ExtrudedStructure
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
        Me.GRB_NAME = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_GoogleID = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.CHK_RegenWalls = New System.Windows.Forms.CheckBox()
        Me.CHK_Recalc = New System.Windows.Forms.CheckBox()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_REGEN_WALLS = New System.Windows.Forms.Button()
        Me.LAB_L8 = New System.Windows.Forms.Label()
        Me.TXT_Tslab = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_Twall = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_G1 = New System.Windows.Forms.Label()
        Me.TXT_gWall = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Hfloor = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_S2 = New System.Windows.Forms.Label()
        Me.TXT_qLL = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.TXT_qDL = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHK_MOVE_BASE_EL = New System.Windows.Forms.CheckBox()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.TXT_BasementH = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.TXT_BaseEL = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_TopEL = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PAN_Q_SLAB = New System.Windows.Forms.Panel()
        Me.LAB_S4 = New System.Windows.Forms.Label()
        Me.TXT_qSLAB = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PAN_Q_FOOT = New System.Windows.Forms.Panel()
        Me.LAB_S3 = New System.Windows.Forms.Label()
        Me.TXT_qFOOT = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CHK_USER_PRESS_TRIANGLES = New System.Windows.Forms.CheckBox()
        Me.CHK_FOOTING_PRESSURE_USER = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.PAN_DS = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CBX_DSindex = New System.Windows.Forms.ComboBox()
        Me.GRB_basementCrit = New System.Windows.Forms.GroupBox()
        Me.BTN_ViewDamageResults = New System.Windows.Forms.Button()
        Me.CHK_PERFORM_DAMAGE = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_eCrit = New System.Windows.Forms.TextBox()
        Me.BTN_BaseCrit_Select = New System.Windows.Forms.Button()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.CBX_DamageMode = New System.Windows.Forms.ComboBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.CBX_BuildingType = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.BTN_ConnectTopo = New System.Windows.Forms.Button()
        Me.BTN_ConnectSensors = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.BTN_GEN_REC_LIMITS = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.BTN_AttikoMetroStandards = New System.Windows.Forms.Button()
        Me.BTN_EditBuildingClass = New System.Windows.Forms.Button()
        Me.TXT_OverallScore = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_InitialScore = New System.Windows.Forms.TextBox()
        Me.CBX_BuildingClassProfile = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DGV_BASICS = New System.Windows.Forms.DataGridView()
        Me.COL_CATEGORY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DESCR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_COLOR = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.COL_PERCENT_MIN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_PercentMax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ValMinSettlement = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MaxSettlement = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MinDistortion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MaxDistortion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.DGV_STRAINS = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewButtonColumn1 = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GRB_NAME.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_Q_SLAB.SuspendLayout()
        Me.PAN_Q_FOOT.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.PAN_DS.SuspendLayout()
        Me.GRB_basementCrit.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGV_BASICS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.DGV_STRAINS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GRB_NAME
        '
        Me.GRB_NAME.Controls.Add(Me.Label1)
        Me.GRB_NAME.Controls.Add(Me.TXT_GoogleID)
        Me.GRB_NAME.Controls.Add(Me.Label17)
        Me.GRB_NAME.Controls.Add(Me.TXT_Name)
        Me.GRB_NAME.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_NAME.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_NAME.Location = New System.Drawing.Point(0, 0)
        Me.GRB_NAME.Name = "GRB_NAME"
        Me.GRB_NAME.Size = New System.Drawing.Size(800, 71)
        Me.GRB_NAME.TabIndex = 57
        Me.GRB_NAME.TabStop = False
        Me.GRB_NAME.Text = "1. Structure Name and IDs"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 20)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Source ID (Google etc)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_GoogleID
        '
        Me.TXT_GoogleID.Location = New System.Drawing.Point(174, 45)
        Me.TXT_GoogleID.Name = "TXT_GoogleID"
        Me.TXT_GoogleID.ReadOnly = True
        Me.TXT_GoogleID.Size = New System.Drawing.Size(568, 20)
        Me.TXT_GoogleID.TabIndex = 18
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(12, 19)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(156, 20)
        Me.Label17.TabIndex = 17
        Me.Label17.Text = "Name"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(174, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(568, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_RegenWalls)
        Me.Panel1.Controls.Add(Me.CHK_Recalc)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 688)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 29)
        Me.Panel1.TabIndex = 58
        Me.Panel1.Text = "Panel1"
        '
        'CHK_RegenWalls
        '
        Me.CHK_RegenWalls.AutoSize = True
        Me.CHK_RegenWalls.Location = New System.Drawing.Point(342, 7)
        Me.CHK_RegenWalls.Name = "CHK_RegenWalls"
        Me.CHK_RegenWalls.Size = New System.Drawing.Size(198, 17)
        Me.CHK_RegenWalls.TabIndex = 47
        Me.CHK_RegenWalls.Text = "Regenerate all walls for all structures"
        Me.CHK_RegenWalls.UseVisualStyleBackColor = True
        '
        'CHK_Recalc
        '
        Me.CHK_Recalc.AutoSize = True
        Me.CHK_Recalc.Checked = True
        Me.CHK_Recalc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_Recalc.Location = New System.Drawing.Point(12, 7)
        Me.CHK_Recalc.Name = "CHK_Recalc"
        Me.CHK_Recalc.Size = New System.Drawing.Size(279, 17)
        Me.CHK_Recalc.TabIndex = 46
        Me.CHK_Recalc.Text = "Recalculate loads and positions when exiting the form"
        Me.CHK_Recalc.UseVisualStyleBackColor = True
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "233c7cb3-81a1-4455-ac8f-46fd3ed25a6c"
        Me.BTNOk.Location = New System.Drawing.Point(624, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(699, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "90807cf9-3bd4-41d5-9e03-fdf576652f81"
        Me.BTNCancel.Location = New System.Drawing.Point(725, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_REGEN_WALLS)
        Me.GroupBox1.Controls.Add(Me.LAB_L8)
        Me.GroupBox1.Controls.Add(Me.TXT_Tslab)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.LAB_L2)
        Me.GroupBox1.Controls.Add(Me.TXT_Twall)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.LAB_G1)
        Me.GroupBox1.Controls.Add(Me.TXT_gWall)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.LAB_L1)
        Me.GroupBox1.Controls.Add(Me.TXT_Hfloor)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.LAB_S2)
        Me.GroupBox1.Controls.Add(Me.TXT_qLL)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.LAB_S1)
        Me.GroupBox1.Controls.Add(Me.TXT_qDL)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 71)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(800, 124)
        Me.GroupBox1.TabIndex = 59
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "2. Structural data for load calculations"
        '
        'BTN_REGEN_WALLS
        '
        Me.BTN_REGEN_WALLS.Location = New System.Drawing.Point(471, 92)
        Me.BTN_REGEN_WALLS.Name = "BTN_REGEN_WALLS"
        Me.BTN_REGEN_WALLS.Size = New System.Drawing.Size(271, 28)
        Me.BTN_REGEN_WALLS.TabIndex = 40
        Me.BTN_REGEN_WALLS.Text = "Regenerate walls"
        Me.BTN_REGEN_WALLS.UseVisualStyleBackColor = True
        '
        'LAB_L8
        '
        Me.LAB_L8.Location = New System.Drawing.Point(323, 97)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(34, 16)
        Me.LAB_L8.TabIndex = 35
        Me.LAB_L8.Text = "psf"
        '
        'TXT_Tslab
        '
        Me.TXT_Tslab.Location = New System.Drawing.Point(221, 94)
        Me.TXT_Tslab.Name = "TXT_Tslab"
        Me.TXT_Tslab.Size = New System.Drawing.Size(99, 20)
        Me.TXT_Tslab.TabIndex = 34
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(12, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(203, 20)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "Base slab thickness Tslab"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(744, 68)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(34, 16)
        Me.LAB_L2.TabIndex = 32
        Me.LAB_L2.Text = "psf"
        '
        'TXT_Twall
        '
        Me.TXT_Twall.Location = New System.Drawing.Point(643, 66)
        Me.TXT_Twall.Name = "TXT_Twall"
        Me.TXT_Twall.Size = New System.Drawing.Size(99, 20)
        Me.TXT_Twall.TabIndex = 31
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(434, 66)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(203, 20)
        Me.Label7.TabIndex = 30
        Me.Label7.Text = "Average wall thickness Tw"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_G1
        '
        Me.LAB_G1.Location = New System.Drawing.Point(322, 70)
        Me.LAB_G1.Name = "LAB_G1"
        Me.LAB_G1.Size = New System.Drawing.Size(34, 16)
        Me.LAB_G1.TabIndex = 29
        Me.LAB_G1.Text = "psf"
        '
        'TXT_gWall
        '
        Me.TXT_gWall.Location = New System.Drawing.Point(221, 68)
        Me.TXT_gWall.Name = "TXT_gWall"
        Me.TXT_gWall.Size = New System.Drawing.Size(99, 20)
        Me.TXT_gWall.TabIndex = 28
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 68)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(203, 20)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "Average wall density"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(322, 44)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(34, 16)
        Me.LAB_L1.TabIndex = 26
        Me.LAB_L1.Text = "psf"
        '
        'TXT_Hfloor
        '
        Me.TXT_Hfloor.Location = New System.Drawing.Point(221, 42)
        Me.TXT_Hfloor.Name = "TXT_Hfloor"
        Me.TXT_Hfloor.Size = New System.Drawing.Size(99, 20)
        Me.TXT_Hfloor.TabIndex = 25
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(203, 20)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Average floor height H"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S2
        '
        Me.LAB_S2.Location = New System.Drawing.Point(744, 21)
        Me.LAB_S2.Name = "LAB_S2"
        Me.LAB_S2.Size = New System.Drawing.Size(34, 16)
        Me.LAB_S2.TabIndex = 23
        Me.LAB_S2.Text = "psf"
        '
        'TXT_qLL
        '
        Me.TXT_qLL.Location = New System.Drawing.Point(643, 19)
        Me.TXT_qLL.Name = "TXT_qLL"
        Me.TXT_qLL.Size = New System.Drawing.Size(99, 20)
        Me.TXT_qLL.TabIndex = 22
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(434, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(203, 20)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Live load on floors qLL"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S1
        '
        Me.LAB_S1.Location = New System.Drawing.Point(322, 18)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(34, 16)
        Me.LAB_S1.TabIndex = 20
        Me.LAB_S1.Text = "psf"
        '
        'TXT_qDL
        '
        Me.TXT_qDL.Location = New System.Drawing.Point(221, 16)
        Me.TXT_qDL.Name = "TXT_qDL"
        Me.TXT_qDL.Size = New System.Drawing.Size(99, 20)
        Me.TXT_qDL.TabIndex = 19
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(14, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(203, 20)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Dead load on floors qDL"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_MOVE_BASE_EL)
        Me.GroupBox2.Controls.Add(Me.LAB_L5)
        Me.GroupBox2.Controls.Add(Me.TXT_BasementH)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.LAB_L4)
        Me.GroupBox2.Controls.Add(Me.TXT_BaseEL)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.LAB_L3)
        Me.GroupBox2.Controls.Add(Me.TXT_TopEL)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 195)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(800, 101)
        Me.GroupBox2.TabIndex = 60
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "3. Elevations and options"
        '
        'CHK_MOVE_BASE_EL
        '
        Me.CHK_MOVE_BASE_EL.AutoSize = True
        Me.CHK_MOVE_BASE_EL.Location = New System.Drawing.Point(414, 48)
        Me.CHK_MOVE_BASE_EL.Name = "CHK_MOVE_BASE_EL"
        Me.CHK_MOVE_BASE_EL.Size = New System.Drawing.Size(208, 17)
        Me.CHK_MOVE_BASE_EL.TabIndex = 36
        Me.CHK_MOVE_BASE_EL.Text = "Change Ground Elevation (for building)"
        Me.CHK_MOVE_BASE_EL.UseVisualStyleBackColor = True
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(322, 73)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(34, 16)
        Me.LAB_L5.TabIndex = 35
        Me.LAB_L5.Text = "psf"
        '
        'TXT_BasementH
        '
        Me.TXT_BasementH.Location = New System.Drawing.Point(221, 71)
        Me.TXT_BasementH.Name = "TXT_BasementH"
        Me.TXT_BasementH.Size = New System.Drawing.Size(99, 20)
        Me.TXT_BasementH.TabIndex = 34
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 71)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(203, 20)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Basement height"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(322, 47)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(34, 16)
        Me.LAB_L4.TabIndex = 32
        Me.LAB_L4.Text = "psf"
        '
        'TXT_BaseEL
        '
        Me.TXT_BaseEL.Location = New System.Drawing.Point(221, 45)
        Me.TXT_BaseEL.Name = "TXT_BaseEL"
        Me.TXT_BaseEL.ReadOnly = True
        Me.TXT_BaseEL.Size = New System.Drawing.Size(99, 20)
        Me.TXT_BaseEL.TabIndex = 31
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(12, 45)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(203, 20)
        Me.Label9.TabIndex = 30
        Me.Label9.Text = "Ground Elevation"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(322, 21)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(34, 16)
        Me.LAB_L3.TabIndex = 29
        Me.LAB_L3.Text = "psf"
        '
        'TXT_TopEL
        '
        Me.TXT_TopEL.Location = New System.Drawing.Point(221, 19)
        Me.TXT_TopEL.Name = "TXT_TopEL"
        Me.TXT_TopEL.ReadOnly = True
        Me.TXT_TopEL.Size = New System.Drawing.Size(99, 20)
        Me.TXT_TopEL.TabIndex = 28
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(203, 20)
        Me.Label8.TabIndex = 27
        Me.Label8.Text = "Top Elevation"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PAN_Q_SLAB)
        Me.GroupBox3.Controls.Add(Me.PAN_Q_FOOT)
        Me.GroupBox3.Controls.Add(Me.CHK_USER_PRESS_TRIANGLES)
        Me.GroupBox3.Controls.Add(Me.CHK_FOOTING_PRESSURE_USER)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(0, 296)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(800, 101)
        Me.GroupBox3.TabIndex = 61
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "4. User specified loading options"
        '
        'PAN_Q_SLAB
        '
        Me.PAN_Q_SLAB.Controls.Add(Me.LAB_S4)
        Me.PAN_Q_SLAB.Controls.Add(Me.TXT_qSLAB)
        Me.PAN_Q_SLAB.Controls.Add(Me.Label13)
        Me.PAN_Q_SLAB.Location = New System.Drawing.Point(404, 56)
        Me.PAN_Q_SLAB.Name = "PAN_Q_SLAB"
        Me.PAN_Q_SLAB.Size = New System.Drawing.Size(394, 32)
        Me.PAN_Q_SLAB.TabIndex = 46
        Me.PAN_Q_SLAB.Visible = False
        '
        'LAB_S4
        '
        Me.LAB_S4.Location = New System.Drawing.Point(340, 7)
        Me.LAB_S4.Name = "LAB_S4"
        Me.LAB_S4.Size = New System.Drawing.Size(34, 16)
        Me.LAB_S4.TabIndex = 44
        Me.LAB_S4.Text = "psf"
        '
        'TXT_qSLAB
        '
        Me.TXT_qSLAB.Location = New System.Drawing.Point(239, 5)
        Me.TXT_qSLAB.Name = "TXT_qSLAB"
        Me.TXT_qSLAB.Size = New System.Drawing.Size(99, 20)
        Me.TXT_qSLAB.TabIndex = 43
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(33, 5)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(200, 20)
        Me.Label13.TabIndex = 42
        Me.Label13.Text = "User slab pressure qSlab.User"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_Q_FOOT
        '
        Me.PAN_Q_FOOT.Controls.Add(Me.LAB_S3)
        Me.PAN_Q_FOOT.Controls.Add(Me.TXT_qFOOT)
        Me.PAN_Q_FOOT.Controls.Add(Me.Label12)
        Me.PAN_Q_FOOT.Location = New System.Drawing.Point(404, 16)
        Me.PAN_Q_FOOT.Name = "PAN_Q_FOOT"
        Me.PAN_Q_FOOT.Size = New System.Drawing.Size(395, 33)
        Me.PAN_Q_FOOT.TabIndex = 45
        Me.PAN_Q_FOOT.Visible = False
        '
        'LAB_S3
        '
        Me.LAB_S3.Location = New System.Drawing.Point(340, 5)
        Me.LAB_S3.Name = "LAB_S3"
        Me.LAB_S3.Size = New System.Drawing.Size(34, 16)
        Me.LAB_S3.TabIndex = 41
        Me.LAB_S3.Text = "psf"
        '
        'TXT_qFOOT
        '
        Me.TXT_qFOOT.Location = New System.Drawing.Point(239, 3)
        Me.TXT_qFOOT.Name = "TXT_qFOOT"
        Me.TXT_qFOOT.Size = New System.Drawing.Size(99, 20)
        Me.TXT_qFOOT.TabIndex = 40
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(25, 3)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(208, 20)
        Me.Label12.TabIndex = 39
        Me.Label12.Text = "User footing pressure qFoot.User"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_USER_PRESS_TRIANGLES
        '
        Me.CHK_USER_PRESS_TRIANGLES.AutoSize = True
        Me.CHK_USER_PRESS_TRIANGLES.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_USER_PRESS_TRIANGLES.Location = New System.Drawing.Point(35, 64)
        Me.CHK_USER_PRESS_TRIANGLES.Name = "CHK_USER_PRESS_TRIANGLES"
        Me.CHK_USER_PRESS_TRIANGLES.Size = New System.Drawing.Size(264, 17)
        Me.CHK_USER_PRESS_TRIANGLES.TabIndex = 38
        Me.CHK_USER_PRESS_TRIANGLES.Text = "Assume user defined pressure for all slabs"
        Me.CHK_USER_PRESS_TRIANGLES.UseVisualStyleBackColor = True
        '
        'CHK_FOOTING_PRESSURE_USER
        '
        Me.CHK_FOOTING_PRESSURE_USER.AutoSize = True
        Me.CHK_FOOTING_PRESSURE_USER.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_FOOTING_PRESSURE_USER.Location = New System.Drawing.Point(35, 19)
        Me.CHK_FOOTING_PRESSURE_USER.Name = "CHK_FOOTING_PRESSURE_USER"
        Me.CHK_FOOTING_PRESSURE_USER.Size = New System.Drawing.Size(306, 17)
        Me.CHK_FOOTING_PRESSURE_USER.TabIndex = 37
        Me.CHK_FOOTING_PRESSURE_USER.Text = "Assume user defined pressure for all wall footings"
        Me.CHK_FOOTING_PRESSURE_USER.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.PAN_DS)
        Me.GroupBox4.Controls.Add(Me.GRB_basementCrit)
        Me.GroupBox4.Controls.Add(Me.Label56)
        Me.GroupBox4.Controls.Add(Me.CBX_DamageMode)
        Me.GroupBox4.Controls.Add(Me.Label54)
        Me.GroupBox4.Controls.Add(Me.CBX_BuildingType)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(0, 397)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(800, 117)
        Me.GroupBox4.TabIndex = 62
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "5. Damage Assesment Options"
        '
        'PAN_DS
        '
        Me.PAN_DS.Controls.Add(Me.Label11)
        Me.PAN_DS.Controls.Add(Me.CBX_DSindex)
        Me.PAN_DS.Location = New System.Drawing.Point(14, 83)
        Me.PAN_DS.Name = "PAN_DS"
        Me.PAN_DS.Size = New System.Drawing.Size(423, 34)
        Me.PAN_DS.TabIndex = 82
        Me.PAN_DS.Visible = False
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(49, 6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(139, 18)
        Me.Label11.TabIndex = 81
        Me.Label11.Text = "Design Section"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DSindex
        '
        Me.CBX_DSindex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DSindex.FormattingEnabled = True
        Me.CBX_DSindex.Location = New System.Drawing.Point(192, 5)
        Me.CBX_DSindex.Name = "CBX_DSindex"
        Me.CBX_DSindex.Size = New System.Drawing.Size(226, 21)
        Me.CBX_DSindex.TabIndex = 79
        '
        'GRB_basementCrit
        '
        Me.GRB_basementCrit.Controls.Add(Me.BTN_ViewDamageResults)
        Me.GRB_basementCrit.Controls.Add(Me.CHK_PERFORM_DAMAGE)
        Me.GRB_basementCrit.Controls.Add(Me.Label14)
        Me.GRB_basementCrit.Controls.Add(Me.TXT_eCrit)
        Me.GRB_basementCrit.Controls.Add(Me.BTN_BaseCrit_Select)
        Me.GRB_basementCrit.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_basementCrit.Location = New System.Drawing.Point(440, 16)
        Me.GRB_basementCrit.Name = "GRB_basementCrit"
        Me.GRB_basementCrit.Size = New System.Drawing.Size(357, 98)
        Me.GRB_basementCrit.TabIndex = 80
        Me.GRB_basementCrit.TabStop = False
        Me.GRB_basementCrit.Text = "Critical strains and type for walls"
        '
        'BTN_ViewDamageResults
        '
        Me.BTN_ViewDamageResults.Location = New System.Drawing.Point(98, 73)
        Me.BTN_ViewDamageResults.Name = "BTN_ViewDamageResults"
        Me.BTN_ViewDamageResults.Size = New System.Drawing.Size(204, 22)
        Me.BTN_ViewDamageResults.TabIndex = 79
        Me.BTN_ViewDamageResults.Text = "View damage results (if available)"
        Me.BTN_ViewDamageResults.UseVisualStyleBackColor = True
        '
        'CHK_PERFORM_DAMAGE
        '
        Me.CHK_PERFORM_DAMAGE.AutoSize = True
        Me.CHK_PERFORM_DAMAGE.Location = New System.Drawing.Point(61, 53)
        Me.CHK_PERFORM_DAMAGE.Name = "CHK_PERFORM_DAMAGE"
        Me.CHK_PERFORM_DAMAGE.Size = New System.Drawing.Size(241, 17)
        Me.CHK_PERFORM_DAMAGE.TabIndex = 78
        Me.CHK_PERFORM_DAMAGE.Text = "Perform damage assesment when form closes"
        Me.CHK_PERFORM_DAMAGE.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(47, 25)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(45, 13)
        Me.Label14.TabIndex = 77
        Me.Label14.Text = "eCrit"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_eCrit
        '
        Me.TXT_eCrit.Location = New System.Drawing.Point(98, 22)
        Me.TXT_eCrit.Name = "TXT_eCrit"
        Me.TXT_eCrit.Size = New System.Drawing.Size(99, 20)
        Me.TXT_eCrit.TabIndex = 44
        '
        'BTN_BaseCrit_Select
        '
        Me.BTN_BaseCrit_Select.Location = New System.Drawing.Point(203, 19)
        Me.BTN_BaseCrit_Select.Name = "BTN_BaseCrit_Select"
        Me.BTN_BaseCrit_Select.Size = New System.Drawing.Size(99, 28)
        Me.BTN_BaseCrit_Select.TabIndex = 39
        Me.BTN_BaseCrit_Select.Text = "Select"
        Me.BTN_BaseCrit_Select.UseVisualStyleBackColor = True
        '
        'Label56
        '
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(6, 56)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(158, 18)
        Me.Label56.TabIndex = 78
        Me.Label56.Text = "Damage Assesment"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DamageMode
        '
        Me.CBX_DamageMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DamageMode.FormattingEnabled = True
        Me.CBX_DamageMode.Items.AddRange(New Object() {"Not performed", "Based on selected design section", "Based on 3D model (plan view)", "Based on 3D model with quick analysis", "Based on 3D FEM displacements"})
        Me.CBX_DamageMode.Location = New System.Drawing.Point(170, 56)
        Me.CBX_DamageMode.Name = "CBX_DamageMode"
        Me.CBX_DamageMode.Size = New System.Drawing.Size(262, 21)
        Me.CBX_DamageMode.TabIndex = 77
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(60, 23)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(104, 13)
        Me.Label54.TabIndex = 76
        Me.Label54.Text = "Building type"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_BuildingType
        '
        Me.CBX_BuildingType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BuildingType.FormattingEnabled = True
        Me.CBX_BuildingType.Items.AddRange(New Object() {"Concrete frame building", "Steel frame building", "Timber construction"})
        Me.CBX_BuildingType.Location = New System.Drawing.Point(170, 20)
        Me.CBX_BuildingType.Name = "CBX_BuildingType"
        Me.CBX_BuildingType.Size = New System.Drawing.Size(262, 21)
        Me.CBX_BuildingType.TabIndex = 75
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TabControl1)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(0, 514)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(800, 174)
        Me.GroupBox5.TabIndex = 63
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "6. Action level limits and damage classification with Metro works standards"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(794, 155)
        Me.TabControl1.TabIndex = 85
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.BTN_ConnectTopo)
        Me.TabPage1.Controls.Add(Me.BTN_ConnectSensors)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.BTN_GEN_REC_LIMITS)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.BTN_AttikoMetroStandards)
        Me.TabPage1.Controls.Add(Me.BTN_EditBuildingClass)
        Me.TabPage1.Controls.Add(Me.TXT_OverallScore)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.TXT_InitialScore)
        Me.TabPage1.Controls.Add(Me.CBX_BuildingClassProfile)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(786, 129)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "6.1 Classification"
        '
        'BTN_ConnectTopo
        '
        Me.BTN_ConnectTopo.Location = New System.Drawing.Point(546, 40)
        Me.BTN_ConnectTopo.Name = "BTN_ConnectTopo"
        Me.BTN_ConnectTopo.Size = New System.Drawing.Size(99, 46)
        Me.BTN_ConnectTopo.TabIndex = 86
        Me.BTN_ConnectTopo.Text = "Connect Topo Monitoring Points"
        Me.BTN_ConnectTopo.UseVisualStyleBackColor = True
        '
        'BTN_ConnectSensors
        '
        Me.BTN_ConnectSensors.Location = New System.Drawing.Point(435, 39)
        Me.BTN_ConnectSensors.Name = "BTN_ConnectSensors"
        Me.BTN_ConnectSensors.Size = New System.Drawing.Size(99, 46)
        Me.BTN_ConnectSensors.TabIndex = 85
        Me.BTN_ConnectSensors.Text = "Connect Remote Sensors"
        Me.BTN_ConnectSensors.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(6, 13)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(211, 20)
        Me.Label18.TabIndex = 81
        Me.Label18.Text = "Select Classification Criteria"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_GEN_REC_LIMITS
        '
        Me.BTN_GEN_REC_LIMITS.Location = New System.Drawing.Point(546, 10)
        Me.BTN_GEN_REC_LIMITS.Name = "BTN_GEN_REC_LIMITS"
        Me.BTN_GEN_REC_LIMITS.Size = New System.Drawing.Size(225, 23)
        Me.BTN_GEN_REC_LIMITS.TabIndex = 84
        Me.BTN_GEN_REC_LIMITS.Text = "Generate Recommended Action Levels"
        Me.BTN_GEN_REC_LIMITS.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(3, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(211, 20)
        Me.Label15.TabIndex = 35
        Me.Label15.Text = "Overall damage classification score"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_AttikoMetroStandards
        '
        Me.BTN_AttikoMetroStandards.Location = New System.Drawing.Point(435, 12)
        Me.BTN_AttikoMetroStandards.Name = "BTN_AttikoMetroStandards"
        Me.BTN_AttikoMetroStandards.Size = New System.Drawing.Size(99, 21)
        Me.BTN_AttikoMetroStandards.TabIndex = 82
        Me.BTN_AttikoMetroStandards.Text = "Attiko Metro"
        Me.BTN_AttikoMetroStandards.UseVisualStyleBackColor = True
        '
        'BTN_EditBuildingClass
        '
        Me.BTN_EditBuildingClass.Location = New System.Drawing.Point(335, 39)
        Me.BTN_EditBuildingClass.Name = "BTN_EditBuildingClass"
        Me.BTN_EditBuildingClass.Size = New System.Drawing.Size(94, 46)
        Me.BTN_EditBuildingClass.TabIndex = 83
        Me.BTN_EditBuildingClass.Text = "Edit building classification"
        Me.BTN_EditBuildingClass.UseVisualStyleBackColor = True
        '
        'TXT_OverallScore
        '
        Me.TXT_OverallScore.Location = New System.Drawing.Point(218, 40)
        Me.TXT_OverallScore.Name = "TXT_OverallScore"
        Me.TXT_OverallScore.Size = New System.Drawing.Size(99, 20)
        Me.TXT_OverallScore.TabIndex = 36
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(3, 66)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(211, 20)
        Me.Label16.TabIndex = 37
        Me.Label16.Text = "Existing conditions score"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_InitialScore
        '
        Me.TXT_InitialScore.Location = New System.Drawing.Point(218, 66)
        Me.TXT_InitialScore.Name = "TXT_InitialScore"
        Me.TXT_InitialScore.Size = New System.Drawing.Size(99, 20)
        Me.TXT_InitialScore.TabIndex = 38
        '
        'CBX_BuildingClassProfile
        '
        Me.CBX_BuildingClassProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_BuildingClassProfile.FormattingEnabled = True
        Me.CBX_BuildingClassProfile.Location = New System.Drawing.Point(218, 12)
        Me.CBX_BuildingClassProfile.Name = "CBX_BuildingClassProfile"
        Me.CBX_BuildingClassProfile.Size = New System.Drawing.Size(211, 21)
        Me.CBX_BuildingClassProfile.TabIndex = 80
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.DGV_BASICS)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(786, 129)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "6.2 Basic Action Levels"
        '
        'DGV_BASICS
        '
        Me.DGV_BASICS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_BASICS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_CATEGORY, Me.COL_DESCR, Me.COL_COLOR, Me.COL_PERCENT_MIN, Me.COL_PercentMax, Me.COL_ValMinSettlement, Me.COL_MaxSettlement, Me.COL_MinDistortion, Me.COL_MaxDistortion})
        Me.DGV_BASICS.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_BASICS.Location = New System.Drawing.Point(3, 3)
        Me.DGV_BASICS.Name = "DGV_BASICS"
        Me.DGV_BASICS.Size = New System.Drawing.Size(689, 123)
        Me.DGV_BASICS.TabIndex = 0
        '
        'COL_CATEGORY
        '
        Me.COL_CATEGORY.HeaderText = "Category Number"
        Me.COL_CATEGORY.Name = "COL_CATEGORY"
        '
        'COL_DESCR
        '
        Me.COL_DESCR.HeaderText = "Description"
        Me.COL_DESCR.Name = "COL_DESCR"
        '
        'COL_COLOR
        '
        Me.COL_COLOR.HeaderText = "Color"
        Me.COL_COLOR.Name = "COL_COLOR"
        Me.COL_COLOR.Width = 60
        '
        'COL_PERCENT_MIN
        '
        Me.COL_PERCENT_MIN.HeaderText = "From % (Max)"
        Me.COL_PERCENT_MIN.Name = "COL_PERCENT_MIN"
        Me.COL_PERCENT_MIN.Width = 60
        '
        'COL_PercentMax
        '
        Me.COL_PercentMax.HeaderText = "To % (Max)"
        Me.COL_PercentMax.Name = "COL_PercentMax"
        Me.COL_PercentMax.Width = 60
        '
        'COL_ValMinSettlement
        '
        Me.COL_ValMinSettlement.HeaderText = "Min. settlement"
        Me.COL_ValMinSettlement.Name = "COL_ValMinSettlement"
        Me.COL_ValMinSettlement.Width = 60
        '
        'COL_MaxSettlement
        '
        Me.COL_MaxSettlement.HeaderText = "Max. Settlement"
        Me.COL_MaxSettlement.Name = "COL_MaxSettlement"
        Me.COL_MaxSettlement.Width = 60
        '
        'COL_MinDistortion
        '
        Me.COL_MinDistortion.HeaderText = "Min. distortion"
        Me.COL_MinDistortion.Name = "COL_MinDistortion"
        Me.COL_MinDistortion.Width = 60
        '
        'COL_MaxDistortion
        '
        Me.COL_MaxDistortion.HeaderText = "Max. Distortion"
        Me.COL_MaxDistortion.Name = "COL_MaxDistortion"
        Me.COL_MaxDistortion.Width = 60
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.DGV_STRAINS)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(786, 129)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "6.3 Strain Action Levels"
        '
        'DGV_STRAINS
        '
        Me.DGV_STRAINS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_STRAINS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewButtonColumn1, Me.DataGridViewTextBoxColumn7, Me.DataGridViewTextBoxColumn8})
        Me.DGV_STRAINS.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV_STRAINS.Location = New System.Drawing.Point(0, 0)
        Me.DGV_STRAINS.Name = "DGV_STRAINS"
        Me.DGV_STRAINS.Size = New System.Drawing.Size(689, 129)
        Me.DGV_STRAINS.TabIndex = 1
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Category Number"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "Description"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        '
        'DataGridViewButtonColumn1
        '
        Me.DataGridViewButtonColumn1.HeaderText = "Color"
        Me.DataGridViewButtonColumn1.Name = "DataGridViewButtonColumn1"
        Me.DataGridViewButtonColumn1.Width = 60
        '
        'DataGridViewTextBoxColumn7
        '
        Me.DataGridViewTextBoxColumn7.HeaderText = "Min. strain"
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        '
        'DataGridViewTextBoxColumn8
        '
        Me.DataGridViewTextBoxColumn8.HeaderText = "Max. strain"
        Me.DataGridViewTextBoxColumn8.Name = "DataGridViewTextBoxColumn8"
        '
        'FRM_ExtrudedStructure
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 717)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GRB_NAME)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ExtrudedStructure"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Extruded Structure Data"
        Me.GRB_NAME.ResumeLayout(False)
        Me.GRB_NAME.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.PAN_Q_SLAB.ResumeLayout(False)
        Me.PAN_Q_SLAB.PerformLayout()
        Me.PAN_Q_FOOT.ResumeLayout(False)
        Me.PAN_Q_FOOT.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.PAN_DS.ResumeLayout(False)
        Me.GRB_basementCrit.ResumeLayout(False)
        Me.GRB_basementCrit.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGV_BASICS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DGV_STRAINS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GRB_NAME As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_GoogleID As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_qDL As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents LAB_S2 As System.Windows.Forms.Label
    Friend WithEvents TXT_qLL As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Hfloor As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_G1 As System.Windows.Forms.Label
    Friend WithEvents TXT_gWall As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Twall As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents TXT_BaseEL As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_TopEL As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents TXT_BasementH As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CHK_Recalc As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_MOVE_BASE_EL As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_L8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Tslab As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_Q_SLAB As System.Windows.Forms.Panel
    Friend WithEvents LAB_S4 As System.Windows.Forms.Label
    Friend WithEvents TXT_qSLAB As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PAN_Q_FOOT As System.Windows.Forms.Panel
    Friend WithEvents LAB_S3 As System.Windows.Forms.Label
    Friend WithEvents TXT_qFOOT As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CHK_USER_PRESS_TRIANGLES As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_FOOTING_PRESSURE_USER As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_DSindex As System.Windows.Forms.ComboBox
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents CBX_DamageMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents CBX_BuildingType As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_basementCrit As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_BaseCrit_Select As System.Windows.Forms.Button
    Friend WithEvents PAN_DS As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_eCrit As System.Windows.Forms.TextBox
    Friend WithEvents CHK_PERFORM_DAMAGE As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents CBX_BuildingClassProfile As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_InitialScore As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_OverallScore As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents BTN_AttikoMetroStandards As System.Windows.Forms.Button
    Friend WithEvents BTN_EditBuildingClass As System.Windows.Forms.Button
    Friend WithEvents BTN_GEN_REC_LIMITS As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_BASICS As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents COL_CATEGORY As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DESCR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_COLOR As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents COL_PERCENT_MIN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_PercentMax As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ValMinSettlement As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MaxSettlement As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MinDistortion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MaxDistortion As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DGV_STRAINS As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewButtonColumn1 As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_ConnectSensors As System.Windows.Forms.Button
    Friend WithEvents BTN_ConnectTopo As System.Windows.Forms.Button
    Friend WithEvents BTN_ViewDamageResults As System.Windows.Forms.Button
    Friend WithEvents BTN_REGEN_WALLS As System.Windows.Forms.Button
    Friend WithEvents CHK_RegenWalls As System.Windows.Forms.CheckBox
End Class
End Namespace
