Namespace DEEPEX2014
Partial Class FRM_EditLineLoad
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Z As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_X As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents RB_PrestALL As System.Windows.Forms.RadioButton
    Friend WithEvents TXT_Pr2 As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Pr1 As System.Windows.Forms.TextBox
    Friend WithEvents RB_PrestFromTo As System.Windows.Forms.RadioButton
    Friend WithEvents RB_PrestThisStage As System.Windows.Forms.RadioButton
    Friend WithEvents CHK_Surface As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Active As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_Pz As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Px As System.Windows.Forms.TextBox
    Friend WithEvents CHK_KeepFromWall As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_XkeepBack As System.Windows.Forms.TextBox
    Friend WithEvents LAB_FL2 As System.Windows.Forms.Label
    Friend WithEvents LAB_FL1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_EditLineLoad))
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.CHK_Surface = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Z = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_X = New System.Windows.Forms.TextBox()
        Me.LAB_FL2 = New System.Windows.Forms.Label()
        Me.LAB_FL1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Pz = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Px = New System.Windows.Forms.TextBox()
        Me.RB_PrestALL = New System.Windows.Forms.RadioButton()
        Me.TXT_Pr2 = New System.Windows.Forms.TextBox()
        Me.TXT_Pr1 = New System.Windows.Forms.TextBox()
        Me.RB_PrestThisStage = New System.Windows.Forms.RadioButton()
        Me.RB_PrestFromTo = New System.Windows.Forms.RadioButton()
        Me.CHK_Active = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_XkeepBack = New System.Windows.Forms.TextBox()
        Me.CHK_KeepFromWall = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GRB_ElasticityEq = New System.Windows.Forms.GroupBox()
        Me.CBX_ElasticityEQ = New System.Windows.Forms.ComboBox()
        Me.CHK_Cut = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GRB_Name = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CBX_LOAD_TYPE = New System.Windows.Forms.ComboBox()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GRB_ElasticityEq.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GRB_Name.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'CHK_Surface
        '
        Me.CHK_Surface.Location = New System.Drawing.Point(3, 43)
        Me.CHK_Surface.Name = "CHK_Surface"
        Me.CHK_Surface.Size = New System.Drawing.Size(112, 16)
        Me.CHK_Surface.TabIndex = 4
        Me.CHK_Surface.Text = "Is Surface Load"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 43)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Z"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Z
        '
        Me.TXT_Z.Location = New System.Drawing.Point(25, 43)
        Me.TXT_Z.Name = "TXT_Z"
        Me.TXT_Z.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Z.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "X"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_X
        '
        Me.TXT_X.Enabled = False
        Me.TXT_X.Location = New System.Drawing.Point(25, 19)
        Me.TXT_X.Name = "TXT_X"
        Me.TXT_X.Size = New System.Drawing.Size(72, 20)
        Me.TXT_X.TabIndex = 0
        '
        'LAB_FL2
        '
        Me.LAB_FL2.Location = New System.Drawing.Point(93, 43)
        Me.LAB_FL2.Name = "LAB_FL2"
        Me.LAB_FL2.Size = New System.Drawing.Size(32, 16)
        Me.LAB_FL2.TabIndex = 5
        Me.LAB_FL2.Text = "k/ft"
        Me.LAB_FL2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_FL1
        '
        Me.LAB_FL1.Location = New System.Drawing.Point(93, 19)
        Me.LAB_FL1.Name = "LAB_FL1"
        Me.LAB_FL1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_FL1.TabIndex = 4
        Me.LAB_FL1.Text = "k/ft"
        Me.LAB_FL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(5, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(24, 16)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Pz"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Pz
        '
        Me.TXT_Pz.Location = New System.Drawing.Point(29, 43)
        Me.TXT_Pz.Name = "TXT_Pz"
        Me.TXT_Pz.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Pz.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(5, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 16)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Px"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Px
        '
        Me.TXT_Px.Location = New System.Drawing.Point(29, 19)
        Me.TXT_Px.Name = "TXT_Px"
        Me.TXT_Px.Size = New System.Drawing.Size(64, 20)
        Me.TXT_Px.TabIndex = 0
        '
        'RB_PrestALL
        '
        Me.RB_PrestALL.Checked = True
        Me.RB_PrestALL.Location = New System.Drawing.Point(6, 15)
        Me.RB_PrestALL.Name = "RB_PrestALL"
        Me.RB_PrestALL.Size = New System.Drawing.Size(80, 25)
        Me.RB_PrestALL.TabIndex = 4
        Me.RB_PrestALL.TabStop = True
        Me.RB_PrestALL.Text = "All Stages"
        '
        'TXT_Pr2
        '
        Me.TXT_Pr2.Location = New System.Drawing.Point(158, 39)
        Me.TXT_Pr2.Name = "TXT_Pr2"
        Me.TXT_Pr2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr2.TabIndex = 3
        '
        'TXT_Pr1
        '
        Me.TXT_Pr1.Location = New System.Drawing.Point(86, 39)
        Me.TXT_Pr1.Name = "TXT_Pr1"
        Me.TXT_Pr1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Pr1.TabIndex = 2
        Me.TXT_Pr1.Text = "0"
        '
        'RB_PrestThisStage
        '
        Me.RB_PrestThisStage.Location = New System.Drawing.Point(86, 18)
        Me.RB_PrestThisStage.Name = "RB_PrestThisStage"
        Me.RB_PrestThisStage.Size = New System.Drawing.Size(168, 18)
        Me.RB_PrestThisStage.TabIndex = 0
        Me.RB_PrestThisStage.Text = "This Stage Only"
        '
        'RB_PrestFromTo
        '
        Me.RB_PrestFromTo.Location = New System.Drawing.Point(6, 41)
        Me.RB_PrestFromTo.Name = "RB_PrestFromTo"
        Me.RB_PrestFromTo.Size = New System.Drawing.Size(168, 16)
        Me.RB_PrestFromTo.TabIndex = 1
        Me.RB_PrestFromTo.Text = "From Stage                      to"
        '
        'CHK_Active
        '
        Me.CHK_Active.Location = New System.Drawing.Point(8, 15)
        Me.CHK_Active.Name = "CHK_Active"
        Me.CHK_Active.Size = New System.Drawing.Size(223, 18)
        Me.CHK_Active.TabIndex = 0
        Me.CHK_Active.Text = "Activate for this Stage"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(159, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "from wall"
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(135, 19)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L1.TabIndex = 7
        Me.LAB_L1.Text = "ft"
        '
        'TXT_XkeepBack
        '
        Me.TXT_XkeepBack.Enabled = False
        Me.TXT_XkeepBack.Location = New System.Drawing.Point(83, 16)
        Me.TXT_XkeepBack.Name = "TXT_XkeepBack"
        Me.TXT_XkeepBack.Size = New System.Drawing.Size(48, 20)
        Me.TXT_XkeepBack.TabIndex = 4
        '
        'CHK_KeepFromWall
        '
        Me.CHK_KeepFromWall.Location = New System.Drawing.Point(7, 19)
        Me.CHK_KeepFromWall.Name = "CHK_KeepFromWall"
        Me.CHK_KeepFromWall.Size = New System.Drawing.Size(240, 16)
        Me.CHK_KeepFromWall.TabIndex = 0
        Me.CHK_KeepFromWall.Text = "Keep Load "
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Panel1.Location = New System.Drawing.Point(0, 347)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(292, 32)
        Me.Panel1.TabIndex = 43
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Location = New System.Drawing.Point(204, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Location = New System.Drawing.Point(124, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TXT_X)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TXT_Z)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(137, 70)
        Me.GroupBox1.TabIndex = 44
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Coordinates"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LAB_FL2)
        Me.GroupBox2.Controls.Add(Me.TXT_Px)
        Me.GroupBox2.Controls.Add(Me.TXT_Pz)
        Me.GroupBox2.Controls.Add(Me.LAB_FL1)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(137, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(133, 70)
        Me.GroupBox2.TabIndex = 45
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Forces"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CBX_LOAD_TYPE)
        Me.GroupBox3.Controls.Add(Me.GRB_ElasticityEq)
        Me.GroupBox3.Controls.Add(Me.CHK_Cut)
        Me.GroupBox3.Controls.Add(Me.CHK_Surface)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(0, 108)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(292, 135)
        Me.GroupBox3.TabIndex = 46
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "3. Load Type"
        '
        'GRB_ElasticityEq
        '
        Me.GRB_ElasticityEq.Controls.Add(Me.CBX_ElasticityEQ)
        Me.GRB_ElasticityEq.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_ElasticityEq.Location = New System.Drawing.Point(3, 90)
        Me.GRB_ElasticityEq.Name = "GRB_ElasticityEq"
        Me.GRB_ElasticityEq.Size = New System.Drawing.Size(286, 42)
        Me.GRB_ElasticityEq.TabIndex = 40
        Me.GRB_ElasticityEq.TabStop = False
        Me.GRB_ElasticityEq.Text = "Elasticity Equations"
        '
        'CBX_ElasticityEQ
        '
        Me.CBX_ElasticityEQ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBX_ElasticityEQ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ElasticityEQ.FormattingEnabled = True
        Me.CBX_ElasticityEQ.Items.AddRange(New Object() {"Default program selections", "Boussinesq (flexible walls, x m loads)", "Terzaghi (considers rigid walls and Hwall)", "DB33/T1008-2014 (use m=2 for rigid walls)"})
        Me.CBX_ElasticityEQ.Location = New System.Drawing.Point(3, 16)
        Me.CBX_ElasticityEQ.Name = "CBX_ElasticityEQ"
        Me.CBX_ElasticityEQ.Size = New System.Drawing.Size(280, 21)
        Me.CBX_ElasticityEQ.TabIndex = 39
        '
        'CHK_Cut
        '
        Me.CHK_Cut.Location = New System.Drawing.Point(3, 60)
        Me.CHK_Cut.Name = "CHK_Cut"
        Me.CHK_Cut.Size = New System.Drawing.Size(125, 16)
        Me.CHK_Cut.TabIndex = 38
        Me.CHK_Cut.Text = "Cutoff above Z"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TXT_XkeepBack)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.LAB_L1)
        Me.GroupBox4.Controls.Add(Me.CHK_KeepFromWall)
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(283, 170)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(275, 42)
        Me.GroupBox4.TabIndex = 47
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "4. Load Position Relative to Wall"
        Me.GroupBox4.Visible = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TXT_Pr1)
        Me.GroupBox5.Controls.Add(Me.RB_PrestALL)
        Me.GroupBox5.Controls.Add(Me.RB_PrestThisStage)
        Me.GroupBox5.Controls.Add(Me.TXT_Pr2)
        Me.GroupBox5.Controls.Add(Me.RB_PrestFromTo)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(0, 243)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(292, 63)
        Me.GroupBox5.TabIndex = 48
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "4. Apply Magnitude Changes to Stages"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CHK_Active)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(0, 306)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(292, 36)
        Me.GroupBox6.TabIndex = 49
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "5. Activate Load"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'GRB_Name
        '
        Me.GRB_Name.Controls.Add(Me.TXT_Name)
        Me.GRB_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Name.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Name.Location = New System.Drawing.Point(0, 0)
        Me.GRB_Name.Name = "GRB_Name"
        Me.GRB_Name.Size = New System.Drawing.Size(292, 38)
        Me.GRB_Name.TabIndex = 52
        Me.GRB_Name.TabStop = False
        Me.GRB_Name.Text = "Load name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(286, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel2.Location = New System.Drawing.Point(0, 38)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(292, 70)
        Me.Panel2.TabIndex = 53
        '
        'CBX_LOAD_TYPE
        '
        Me.CBX_LOAD_TYPE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_LOAD_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LOAD_TYPE.FormattingEnabled = True
        Me.CBX_LOAD_TYPE.Items.AddRange(New Object() {"Default program selections", "Boussinesq (flexible walls, x m loads)", "Terzaghi (considers rigid walls and Hwall)", "DB33/T1008-2014 (use m=2 for rigid walls)"})
        Me.CBX_LOAD_TYPE.Location = New System.Drawing.Point(3, 16)
        Me.CBX_LOAD_TYPE.Name = "CBX_LOAD_TYPE"
        Me.CBX_LOAD_TYPE.Size = New System.Drawing.Size(286, 21)
        Me.CBX_LOAD_TYPE.TabIndex = 41
        '
        'FRM_EditLineLoad
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(292, 379)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.GRB_Name)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.Panel1)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_EditLineLoad"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Line Load"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GRB_ElasticityEq.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GRB_Name.ResumeLayout(False)
        Me.GRB_Name.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents CHK_Cut As System.Windows.Forms.CheckBox
    Friend WithEvents GRB_Name As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents CBX_ElasticityEQ As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_ElasticityEq As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_LOAD_TYPE As ComboBox
End Class
End Namespace
