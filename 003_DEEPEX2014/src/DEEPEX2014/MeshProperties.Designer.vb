Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MeshProperties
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MeshProperties))
        Me.BTN_ok = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CHK_KoImposed = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CBX_Solver = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CHK_userdefinedmesh = New System.Windows.Forms.CheckBox()
        Me.PAN_MESH_REF = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Nsupportseg = New System.Windows.Forms.TextBox()
        Me.TXT_Nwallseg = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_soilsize = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Coarse = New System.Windows.Forms.ComboBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_HS_MODEL = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CHK_UseMinC = New System.Windows.Forms.CheckBox()
        Me.GRB_MIN_C = New System.Windows.Forms.GroupBox()
        Me.LAB_c1 = New Elegant.Ui.Label()
        Me.TXT_minC = New Elegant.Ui.TextBox()
        Me.Label18 = New Elegant.Ui.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_MESH_REF.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GRB_MIN_C.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTN_ok
        '
        Me.BTN_ok.AutoSize = True
        Me.BTN_ok.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_ok.Location = New System.Drawing.Point(370, 16)
        Me.BTN_ok.Name = "BTN_ok"
        Me.BTN_ok.Size = New System.Drawing.Size(75, 28)
        Me.BTN_ok.TabIndex = 0
        Me.BTN_ok.Text = "Ok"
        Me.BTN_ok.UseVisualStyleBackColor = False
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.AutoSize = True
        Me.BTN_Cancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Location = New System.Drawing.Point(275, 16)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(75, 28)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_KoImposed)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.CBX_Solver)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 183)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(448, 48)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Analysis preferences"
        '
        'CHK_KoImposed
        '
        Me.CHK_KoImposed.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_KoImposed.Location = New System.Drawing.Point(3, 16)
        Me.CHK_KoImposed.Name = "CHK_KoImposed"
        Me.CHK_KoImposed.Size = New System.Drawing.Size(442, 29)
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
        Me.GroupBox2.Controls.Add(Me.BTN_Cancel)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Controls.Add(Me.BTN_ok)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox2.Location = New System.Drawing.Point(0, 391)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(448, 47)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel1.Location = New System.Drawing.Point(350, 16)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(20, 28)
        Me.Panel1.TabIndex = 2
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CHK_userdefinedmesh)
        Me.GroupBox3.Controls.Add(Me.PAN_MESH_REF)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.CBX_Coarse)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(448, 183)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Mesh Preferences"
        '
        'CHK_userdefinedmesh
        '
        Me.CHK_userdefinedmesh.AutoSize = True
        Me.CHK_userdefinedmesh.Location = New System.Drawing.Point(12, 54)
        Me.CHK_userdefinedmesh.Name = "CHK_userdefinedmesh"
        Me.CHK_userdefinedmesh.Size = New System.Drawing.Size(114, 17)
        Me.CHK_userdefinedmesh.TabIndex = 7
        Me.CHK_userdefinedmesh.Text = "User defined mesh"
        Me.CHK_userdefinedmesh.UseVisualStyleBackColor = True
        '
        'PAN_MESH_REF
        '
        Me.PAN_MESH_REF.Controls.Add(Me.Label5)
        Me.PAN_MESH_REF.Controls.Add(Me.Label4)
        Me.PAN_MESH_REF.Controls.Add(Me.TXT_Nsupportseg)
        Me.PAN_MESH_REF.Controls.Add(Me.TXT_Nwallseg)
        Me.PAN_MESH_REF.Controls.Add(Me.Label3)
        Me.PAN_MESH_REF.Controls.Add(Me.TXT_soilsize)
        Me.PAN_MESH_REF.Controls.Add(Me.LAB_L1)
        Me.PAN_MESH_REF.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_MESH_REF.Enabled = False
        Me.PAN_MESH_REF.Location = New System.Drawing.Point(3, 76)
        Me.PAN_MESH_REF.Name = "PAN_MESH_REF"
        Me.PAN_MESH_REF.Size = New System.Drawing.Size(442, 104)
        Me.PAN_MESH_REF.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 66)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(145, 13)
        Me.Label5.TabIndex = 55
        Me.Label5.Text = "Number of support segments:"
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
        'TXT_Nsupportseg
        '
        Me.TXT_Nsupportseg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Nsupportseg.Location = New System.Drawing.Point(189, 63)
        Me.TXT_Nsupportseg.Name = "TXT_Nsupportseg"
        Me.TXT_Nsupportseg.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Nsupportseg.TabIndex = 52
        Me.TXT_Nsupportseg.Text = "0"
        '
        'TXT_Nwallseg
        '
        Me.TXT_Nwallseg.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TXT_Nwallseg.Location = New System.Drawing.Point(189, 39)
        Me.TXT_Nwallseg.Name = "TXT_Nwallseg"
        Me.TXT_Nwallseg.Size = New System.Drawing.Size(40, 20)
        Me.TXT_Nwallseg.TabIndex = 49
        Me.TXT_Nwallseg.Text = "0"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(3, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(139, 16)
        Me.Label3.TabIndex = 51
        Me.Label3.Text = "Number of wall segments:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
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
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(62, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Level of Mesh:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Coarse
        '
        Me.CBX_Coarse.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CBX_Coarse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Coarse.Items.AddRange(New Object() {"Very Coarse", "Coarse", "Medium", "Fine", "Very Fine"})
        Me.CBX_Coarse.Location = New System.Drawing.Point(184, 24)
        Me.CBX_Coarse.Name = "CBX_Coarse"
        Me.CBX_Coarse.Size = New System.Drawing.Size(186, 21)
        Me.CBX_Coarse.TabIndex = 0
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.CBX_HS_MODEL)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 231)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(448, 96)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Exponential model used in FEM"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(3, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(442, 65)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'CBX_HS_MODEL
        '
        Me.CBX_HS_MODEL.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.CBX_HS_MODEL.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_HS_MODEL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HS_MODEL.Items.AddRange(New Object() {"Modified Newton (Approximate Solution)", "reformulated hardening soil model (Bower et al 2018) w" &
            "ith MC yielding Criterion", "hardening soil model (Schanz et al 1999 )"})
        Me.CBX_HS_MODEL.Location = New System.Drawing.Point(3, 16)
        Me.CBX_HS_MODEL.Name = "CBX_HS_MODEL"
        Me.CBX_HS_MODEL.Size = New System.Drawing.Size(442, 21)
        Me.CBX_HS_MODEL.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Panel2)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(0, 327)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(448, 64)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Minimum cohesion for better model convergence"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CHK_UseMinC)
        Me.Panel2.Controls.Add(Me.GRB_MIN_C)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(442, 47)
        Me.Panel2.TabIndex = 37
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
        'GRB_MIN_C
        '
        Me.GRB_MIN_C.Controls.Add(Me.LAB_c1)
        Me.GRB_MIN_C.Controls.Add(Me.TXT_minC)
        Me.GRB_MIN_C.Controls.Add(Me.Label18)
        Me.GRB_MIN_C.Dock = System.Windows.Forms.DockStyle.Right
        Me.GRB_MIN_C.Location = New System.Drawing.Point(200, 0)
        Me.GRB_MIN_C.Name = "GRB_MIN_C"
        Me.GRB_MIN_C.Size = New System.Drawing.Size(242, 47)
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
        Me.TXT_minC.Id = "c1fb0e68-fe18-47c5-9aeb-047a5f4b8f87"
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
        'MeshProperties
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(448, 438)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MeshProperties"
        Me.ShowIcon = False
        Me.Text = "Edit FEM General Properties"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.PAN_MESH_REF.ResumeLayout(False)
        Me.PAN_MESH_REF.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GRB_MIN_C.ResumeLayout(False)
        Me.GRB_MIN_C.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTN_ok As System.Windows.Forms.Button
    Friend WithEvents BTN_Cancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Solver As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Coarse As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_MESH_REF As System.Windows.Forms.Panel
    Friend WithEvents TXT_soilsize As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_HS_MODEL As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_KoImposed As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Nwallseg As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Nsupportseg As System.Windows.Forms.TextBox
    Friend WithEvents CHK_userdefinedmesh As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CHK_UseMinC As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_MIN_C As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_c1 As Elegant.Ui.Label
    Friend WithEvents TXT_minC As Elegant.Ui.TextBox
    Friend WithEvents Label18 As Elegant.Ui.Label
End Class
End Namespace
