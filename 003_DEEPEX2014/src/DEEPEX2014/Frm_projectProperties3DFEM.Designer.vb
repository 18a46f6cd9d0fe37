Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_projectProperties3DFEM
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_projectProperties3DFEM))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_HS_MODEL = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CHK_KoImposed = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_Solver = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.BTN_ok = New System.Windows.Forms.Button()
        Me.PAN_MESH_REF = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_soilsize = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CHK_userdefinedmesh = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Coarse = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txt_zmin = New System.Windows.Forms.TextBox()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_ymax = New System.Windows.Forms.TextBox()
        Me.LAB_L6 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txt_ymin = New System.Windows.Forms.TextBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txt_xmax = New System.Windows.Forms.TextBox()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txt_xmin = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.GRB_MIN_C = New System.Windows.Forms.GroupBox()
        Me.LAB_c1 = New Elegant.Ui.Label()
        Me.TXT_minC = New Elegant.Ui.TextBox()
        Me.Label18 = New Elegant.Ui.Label()
        Me.CHK_UseMinC = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CHK_WallsAsSinglePanel = New System.Windows.Forms.CheckBox()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_MESH_REF.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GRB_MIN_C.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.CBX_HS_MODEL)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 277)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(488, 95)
        Me.GroupBox4.TabIndex = 9
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Exponential model used in FEM"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label2.Location = New System.Drawing.Point(3, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(482, 43)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'CBX_HS_MODEL
        '
        Me.CBX_HS_MODEL.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CBX_HS_MODEL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HS_MODEL.Items.AddRange(New Object() {"Modified Newton (Approximate Solution)", "reformulated hardening soil model (Bower et al 2018) with MC yielding Criterion", "hardening soil model (Schanz et al 1999 )"})
        Me.CBX_HS_MODEL.Location = New System.Drawing.Point(18, 19)
        Me.CBX_HS_MODEL.Name = "CBX_HS_MODEL"
        Me.CBX_HS_MODEL.Size = New System.Drawing.Size(425, 21)
        Me.CBX_HS_MODEL.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_KoImposed)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.CBX_Solver)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 224)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(488, 53)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Analysis preferences"
        '
        'CHK_KoImposed
        '
        Me.CHK_KoImposed.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_KoImposed.Location = New System.Drawing.Point(3, 16)
        Me.CHK_KoImposed.Name = "CHK_KoImposed"
        Me.CHK_KoImposed.Size = New System.Drawing.Size(482, 31)
        Me.CHK_KoImposed.TabIndex = 5
        Me.CHK_KoImposed.Text = "Calculate initial stress by imposing Ko conditions (gravity loading analysis othe" &
    "rwise)"
        Me.CHK_KoImposed.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(5, 71)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(166, 21)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "Non Linear Solver:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Label10.Visible = False
        '
        'CBX_Solver
        '
        Me.CBX_Solver.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CBX_Solver.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Solver.Items.AddRange(New Object() {"Newton with Linesearch", "Modified Newton", "Krylov Newton"})
        Me.CBX_Solver.Location = New System.Drawing.Point(177, 71)
        Me.CBX_Solver.Name = "CBX_Solver"
        Me.CBX_Solver.Size = New System.Drawing.Size(186, 21)
        Me.CBX_Solver.TabIndex = 0
        Me.CBX_Solver.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.BTN_Cancel)
        Me.GroupBox2.Controls.Add(Me.BTN_ok)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox2.Location = New System.Drawing.Point(0, 456)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(488, 42)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_Cancel.Location = New System.Drawing.Point(314, 16)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'BTN_ok
        '
        Me.BTN_ok.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_ok.Location = New System.Drawing.Point(410, 16)
        Me.BTN_ok.Name = "BTN_ok"
        Me.BTN_ok.Size = New System.Drawing.Size(75, 23)
        Me.BTN_ok.TabIndex = 0
        Me.BTN_ok.Text = "Ok"
        Me.BTN_ok.UseVisualStyleBackColor = False
        '
        'PAN_MESH_REF
        '
        Me.PAN_MESH_REF.Controls.Add(Me.Label4)
        Me.PAN_MESH_REF.Controls.Add(Me.TXT_soilsize)
        Me.PAN_MESH_REF.Controls.Add(Me.LAB_L1)
        Me.PAN_MESH_REF.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_MESH_REF.Enabled = False
        Me.PAN_MESH_REF.Location = New System.Drawing.Point(3, 64)
        Me.PAN_MESH_REF.Name = "PAN_MESH_REF"
        Me.PAN_MESH_REF.Size = New System.Drawing.Size(482, 47)
        Me.PAN_MESH_REF.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(139, 16)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "Soil element relative size:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_soilsize
        '
        Me.TXT_soilsize.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_soilsize.Location = New System.Drawing.Point(189, 13)
        Me.TXT_soilsize.Name = "TXT_soilsize"
        Me.TXT_soilsize.Size = New System.Drawing.Size(40, 20)
        Me.TXT_soilsize.TabIndex = 46
        Me.TXT_soilsize.Text = "0"
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(233, 14)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(48, 16)
        Me.LAB_L1.TabIndex = 47
        Me.LAB_L1.Text = "m"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CHK_userdefinedmesh)
        Me.GroupBox3.Controls.Add(Me.PAN_MESH_REF)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.CBX_Coarse)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 110)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(488, 114)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Mesh Preferences"
        '
        'CHK_userdefinedmesh
        '
        Me.CHK_userdefinedmesh.AutoSize = True
        Me.CHK_userdefinedmesh.Location = New System.Drawing.Point(6, 43)
        Me.CHK_userdefinedmesh.Name = "CHK_userdefinedmesh"
        Me.CHK_userdefinedmesh.Size = New System.Drawing.Size(114, 17)
        Me.CHK_userdefinedmesh.TabIndex = 7
        Me.CHK_userdefinedmesh.Text = "User defined mesh"
        Me.CHK_userdefinedmesh.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(177, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Mesh refinement:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Coarse
        '
        Me.CBX_Coarse.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CBX_Coarse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Coarse.Items.AddRange(New Object() {"Very Coarse", "Coarse", "Medium", "Fine", "Very Fine"})
        Me.CBX_Coarse.Location = New System.Drawing.Point(198, 19)
        Me.CBX_Coarse.Name = "CBX_Coarse"
        Me.CBX_Coarse.Size = New System.Drawing.Size(186, 21)
        Me.CBX_Coarse.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Controls.Add(Me.txt_zmin)
        Me.GroupBox5.Controls.Add(Me.LAB_L4)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.txt_ymax)
        Me.GroupBox5.Controls.Add(Me.LAB_L6)
        Me.GroupBox5.Controls.Add(Me.Label11)
        Me.GroupBox5.Controls.Add(Me.txt_ymin)
        Me.GroupBox5.Controls.Add(Me.LAB_L3)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.txt_xmax)
        Me.GroupBox5.Controls.Add(Me.LAB_L5)
        Me.GroupBox5.Controls.Add(Me.Label5)
        Me.GroupBox5.Controls.Add(Me.txt_xmin)
        Me.GroupBox5.Controls.Add(Me.LAB_L2)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(488, 110)
        Me.GroupBox5.TabIndex = 10
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Model Boundary Dimensions"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(24, 77)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 20)
        Me.Label13.TabIndex = 69
        Me.Label13.Text = "Zmin"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_zmin
        '
        Me.txt_zmin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_zmin.Location = New System.Drawing.Point(79, 77)
        Me.txt_zmin.Name = "txt_zmin"
        Me.txt_zmin.Size = New System.Drawing.Size(40, 20)
        Me.txt_zmin.TabIndex = 67
        Me.txt_zmin.Text = "0"
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(123, 78)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(48, 16)
        Me.LAB_L4.TabIndex = 68
        Me.LAB_L4.Text = "m"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(143, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(49, 20)
        Me.Label3.TabIndex = 66
        Me.Label3.Text = "Ymax"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_ymax
        '
        Me.txt_ymax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_ymax.Location = New System.Drawing.Point(198, 51)
        Me.txt_ymax.Name = "txt_ymax"
        Me.txt_ymax.Size = New System.Drawing.Size(40, 20)
        Me.txt_ymax.TabIndex = 64
        Me.txt_ymax.Text = "0"
        '
        'LAB_L6
        '
        Me.LAB_L6.Location = New System.Drawing.Point(242, 52)
        Me.LAB_L6.Name = "LAB_L6"
        Me.LAB_L6.Size = New System.Drawing.Size(48, 16)
        Me.LAB_L6.TabIndex = 65
        Me.LAB_L6.Text = "m"
        Me.LAB_L6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(24, 51)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(49, 20)
        Me.Label11.TabIndex = 63
        Me.Label11.Text = "Ymin"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_ymin
        '
        Me.txt_ymin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_ymin.Location = New System.Drawing.Point(79, 51)
        Me.txt_ymin.Name = "txt_ymin"
        Me.txt_ymin.Size = New System.Drawing.Size(40, 20)
        Me.txt_ymin.TabIndex = 61
        Me.txt_ymin.Text = "0"
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(123, 52)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(48, 16)
        Me.LAB_L3.TabIndex = 62
        Me.LAB_L3.Text = "m"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(143, 26)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 20)
        Me.Label7.TabIndex = 60
        Me.Label7.Text = "Xmax"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_xmax
        '
        Me.txt_xmax.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_xmax.Location = New System.Drawing.Point(198, 26)
        Me.txt_xmax.Name = "txt_xmax"
        Me.txt_xmax.Size = New System.Drawing.Size(40, 20)
        Me.txt_xmax.TabIndex = 58
        Me.txt_xmax.Text = "0"
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(242, 27)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(48, 16)
        Me.LAB_L5.TabIndex = 59
        Me.LAB_L5.Text = "m"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(24, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 20)
        Me.Label5.TabIndex = 57
        Me.Label5.Text = "Xmin"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt_xmin
        '
        Me.txt_xmin.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.txt_xmin.Location = New System.Drawing.Point(79, 26)
        Me.txt_xmin.Name = "txt_xmin"
        Me.txt_xmin.Size = New System.Drawing.Size(40, 20)
        Me.txt_xmin.TabIndex = 55
        Me.txt_xmin.Text = "0"
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(123, 27)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(48, 16)
        Me.LAB_L2.TabIndex = 56
        Me.LAB_L2.Text = "m"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GRB_MIN_C
        '
        Me.GRB_MIN_C.Controls.Add(Me.LAB_c1)
        Me.GRB_MIN_C.Controls.Add(Me.TXT_minC)
        Me.GRB_MIN_C.Controls.Add(Me.Label18)
        Me.GRB_MIN_C.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_MIN_C.Location = New System.Drawing.Point(217, 0)
        Me.GRB_MIN_C.Name = "GRB_MIN_C"
        Me.GRB_MIN_C.Size = New System.Drawing.Size(271, 47)
        Me.GRB_MIN_C.TabIndex = 35
        Me.GRB_MIN_C.TabStop = False
        Me.GRB_MIN_C.Text = "Minimum cohesion (all stages)"
        Me.GRB_MIN_C.Visible = False
        '
        'LAB_c1
        '
        Me.LAB_c1.Location = New System.Drawing.Point(177, 23)
        Me.LAB_c1.Name = "LAB_c1"
        Me.LAB_c1.Size = New System.Drawing.Size(32, 18)
        Me.LAB_c1.TabIndex = 24
        Me.LAB_c1.Text = "Days"
        Me.LAB_c1.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_minC
        '
        Me.TXT_minC.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_minC.Id = "a99a7c87-bd48-4a89-a500-ac172a4e59f6"
        Me.TXT_minC.Location = New System.Drawing.Point(116, 22)
        Me.TXT_minC.Name = "TXT_minC"
        Me.TXT_minC.Size = New System.Drawing.Size(56, 21)
        Me.TXT_minC.TabIndex = 23
        Me.TXT_minC.TextEditorWidth = 50
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(13, 22)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(95, 18)
        Me.Label18.TabIndex = 22
        Me.Label18.Text = "min c="
        Me.Label18.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseMinC
        '
        Me.CHK_UseMinC.BackColor = System.Drawing.Color.Transparent
        Me.CHK_UseMinC.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_UseMinC.Location = New System.Drawing.Point(0, 0)
        Me.CHK_UseMinC.Name = "CHK_UseMinC"
        Me.CHK_UseMinC.Size = New System.Drawing.Size(194, 47)
        Me.CHK_UseMinC.TabIndex = 34
        Me.CHK_UseMinC.Text = "Specify min. cohesion for better convergence"
        Me.CHK_UseMinC.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_UseMinC)
        Me.Panel1.Controls.Add(Me.GRB_MIN_C)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 372)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(488, 47)
        Me.Panel1.TabIndex = 36
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CHK_WallsAsSinglePanel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 419)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(488, 37)
        Me.Panel2.TabIndex = 37
        '
        'CHK_WallsAsSinglePanel
        '
        Me.CHK_WallsAsSinglePanel.AutoSize = True
        Me.CHK_WallsAsSinglePanel.Location = New System.Drawing.Point(6, 6)
        Me.CHK_WallsAsSinglePanel.Name = "CHK_WallsAsSinglePanel"
        Me.CHK_WallsAsSinglePanel.Size = New System.Drawing.Size(363, 17)
        Me.CHK_WallsAsSinglePanel.TabIndex = 0
        Me.CHK_WallsAsSinglePanel.Text = "Model all wall segments as single items (i.e. for walls with ndividual piles)"
        Me.CHK_WallsAsSinglePanel.UseVisualStyleBackColor = True
        '
        'FRM_projectProperties3DFEM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(488, 498)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_projectProperties3DFEM"
        Me.ShowIcon = False
        Me.Text = "FEM 3D project Properties"
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.PAN_MESH_REF.ResumeLayout(False)
        Me.PAN_MESH_REF.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GRB_MIN_C.ResumeLayout(False)
        Me.GRB_MIN_C.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_HS_MODEL As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_KoImposed As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CBX_Solver As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents BTN_ok As System.Windows.Forms.Button
    Friend WithEvents PAN_MESH_REF As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_soilsize As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_userdefinedmesh As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Coarse As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents txt_zmin As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_ymax As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L6 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txt_ymin As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txt_xmax As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents txt_xmin As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents GRB_MIN_C As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_c1 As Elegant.Ui.Label
    Friend WithEvents TXT_minC As Elegant.Ui.TextBox
    Friend WithEvents Label18 As Elegant.Ui.Label
    Friend WithEvents CHK_UseMinC As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents CHK_WallsAsSinglePanel As CheckBox
End Class
End Namespace
