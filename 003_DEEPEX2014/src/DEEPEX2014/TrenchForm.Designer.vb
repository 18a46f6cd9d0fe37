Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrenchForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents HelpProvider1 As System.Windows.Forms.HelpProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents BTNcancel As System.Windows.Forms.Button
    Friend WithEvents BTNok As System.Windows.Forms.Button
    Friend WithEvents TXT_Gsl As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Dsl As System.Windows.Forms.TextBox
    Friend WithEvents TXT_D As System.Windows.Forms.TextBox
    Friend WithEvents TXT_W As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Ls As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Update As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_Cred As System.Windows.Forms.TextBox
    Friend WithEvents CHKuseIsearch As System.Windows.Forms.CheckBox
    Friend WithEvents TXTaMinus As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXTaplus As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents BTNreset As System.Windows.Forms.Button
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_mesh As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_UseLq As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Active As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_UseFS_NoWater As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_VerticalWedge As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_FluidSliceFriction As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_G1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L22 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L11 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TrenchForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_Gsl = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_G1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Dsl = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_D = New System.Windows.Forms.TextBox()
        Me.LAB_L22 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_W = New System.Windows.Forms.TextBox()
        Me.LAB_L11 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Ls = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CHK_FluidSliceFriction = New System.Windows.Forms.CheckBox()
        Me.CHK_VerticalWedge = New System.Windows.Forms.CheckBox()
        Me.CHK_Active = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXTaplus = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXTaMinus = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CHKuseIsearch = New System.Windows.Forms.CheckBox()
        Me.TXT_Update = New System.Windows.Forms.Label()
        Me.BTNreset = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.HelpProvider1 = New System.Windows.Forms.HelpProvider()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TXT_Cred = New System.Windows.Forms.TextBox()
        Me.TXT_mesh = New System.Windows.Forms.TextBox()
        Me.CHK_UseFS_NoWater = New System.Windows.Forms.CheckBox()
        Me.CHK_UseLq = New System.Windows.Forms.CheckBox()
        Me.TXT_qS = New System.Windows.Forms.TextBox()
        Me.BTNcancel = New System.Windows.Forms.Button()
        Me.BTNok = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.Tab1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.LAB_qS1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.BTN_Color = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CBX_Windex = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_Stages = New System.Windows.Forms.ComboBox()
        Me.CBX_DS = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Tab1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_Gsl)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.LAB_G1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.LAB_L4)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TXT_Dsl)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 139)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(415, 43)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Slurry Parameters"
        '
        'TXT_Gsl
        '
        Me.TXT_Gsl.Location = New System.Drawing.Point(321, 15)
        Me.TXT_Gsl.Name = "TXT_Gsl"
        Me.TXT_Gsl.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Gsl.TabIndex = 3
        Me.TXT_Gsl.Text = "70"
        Me.ToolTip1.SetToolTip(Me.TXT_Gsl, "Unit weight of slurry fluid.")
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(305, 23)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 16)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "sl"
        '
        'LAB_G1
        '
        Me.LAB_G1.Location = New System.Drawing.Point(369, 15)
        Me.LAB_G1.Name = "LAB_G1"
        Me.LAB_G1.Size = New System.Drawing.Size(40, 24)
        Me.LAB_G1.TabIndex = 5
        Me.LAB_G1.Text = "pcf"
        Me.LAB_G1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label3.Location = New System.Drawing.Point(291, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 24)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "g"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(244, 13)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(24, 24)
        Me.LAB_L4.TabIndex = 2
        Me.LAB_L4.Text = "ft"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(97, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 18)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Depth to slurry"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Dsl
        '
        Me.TXT_Dsl.Location = New System.Drawing.Point(196, 15)
        Me.TXT_Dsl.Name = "TXT_Dsl"
        Me.TXT_Dsl.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Dsl.TabIndex = 0
        Me.TXT_Dsl.Text = "2"
        Me.ToolTip1.SetToolTip(Me.TXT_Dsl, "Depth to slurry measured from top of panel.")
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LAB_L3)
        Me.GroupBox2.Controls.Add(Me.TXT_D)
        Me.GroupBox2.Controls.Add(Me.LAB_L22)
        Me.GroupBox2.Controls.Add(Me.LAB_L2)
        Me.GroupBox2.Controls.Add(Me.TXT_W)
        Me.GroupBox2.Controls.Add(Me.LAB_L11)
        Me.GroupBox2.Controls.Add(Me.LAB_L1)
        Me.GroupBox2.Controls.Add(Me.TXT_Ls)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 99)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(415, 40)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Panel Basic Dimensions"
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(369, 15)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(16, 16)
        Me.LAB_L3.TabIndex = 9
        Me.LAB_L3.Text = "ft"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_D
        '
        Me.TXT_D.Location = New System.Drawing.Point(321, 15)
        Me.TXT_D.Name = "TXT_D"
        Me.TXT_D.Size = New System.Drawing.Size(48, 20)
        Me.TXT_D.TabIndex = 8
        Me.TXT_D.Text = "50"
        Me.ToolTip1.SetToolTip(Me.TXT_D, "Depth of panel")
        '
        'LAB_L22
        '
        Me.LAB_L22.Location = New System.Drawing.Point(269, 15)
        Me.LAB_L22.Name = "LAB_L22"
        Me.LAB_L22.Size = New System.Drawing.Size(52, 16)
        Me.LAB_L22.TabIndex = 7
        Me.LAB_L22.Text = "Depth"
        Me.LAB_L22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(244, 15)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L2.TabIndex = 6
        Me.LAB_L2.Text = "ft"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_W
        '
        Me.TXT_W.Location = New System.Drawing.Point(196, 15)
        Me.TXT_W.Name = "TXT_W"
        Me.TXT_W.Size = New System.Drawing.Size(48, 20)
        Me.TXT_W.TabIndex = 5
        Me.TXT_W.Text = "3"
        Me.ToolTip1.SetToolTip(Me.TXT_W, "Width of panel")
        '
        'LAB_L11
        '
        Me.LAB_L11.Location = New System.Drawing.Point(155, 15)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L11.TabIndex = 4
        Me.LAB_L11.Text = "Width"
        Me.LAB_L11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(120, 15)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L1.TabIndex = 3
        Me.LAB_L1.Text = "ft"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Ls
        '
        Me.TXT_Ls.Location = New System.Drawing.Point(71, 15)
        Me.TXT_Ls.Name = "TXT_Ls"
        Me.TXT_Ls.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Ls.TabIndex = 1
        Me.TXT_Ls.Text = "18"
        Me.ToolTip1.SetToolTip(Me.TXT_Ls, "Length of panel")
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 16)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Length"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_FluidSliceFriction
        '
        Me.CHK_FluidSliceFriction.Location = New System.Drawing.Point(3, 126)
        Me.CHK_FluidSliceFriction.Name = "CHK_FluidSliceFriction"
        Me.CHK_FluidSliceFriction.Size = New System.Drawing.Size(376, 32)
        Me.CHK_FluidSliceFriction.TabIndex = 13
        Me.CHK_FluidSliceFriction.Text = "Include Slurry Induced Friction in vertical slices for wedge calculations"
        '
        'CHK_VerticalWedge
        '
        Me.CHK_VerticalWedge.Location = New System.Drawing.Point(3, 87)
        Me.CHK_VerticalWedge.Name = "CHK_VerticalWedge"
        Me.CHK_VerticalWedge.Size = New System.Drawing.Size(296, 32)
        Me.CHK_VerticalWedge.TabIndex = 12
        Me.CHK_VerticalWedge.Text = "Include vertical slices for wedge calculations"
        '
        'CHK_Active
        '
        Me.CHK_Active.Location = New System.Drawing.Point(3, 52)
        Me.CHK_Active.Name = "CHK_Active"
        Me.CHK_Active.Size = New System.Drawing.Size(323, 32)
        Me.CHK_Active.TabIndex = 11
        Me.CHK_Active.Text = "Use active pressures for 2D-Analysis"
        Me.ToolTip1.SetToolTip(Me.CHK_Active, "Active pressures are used as driving forces.")
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(347, 25)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(32, 24)
        Me.Label17.TabIndex = 10
        Me.Label17.Text = "deg"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXTaplus
        '
        Me.TXTaplus.Location = New System.Drawing.Point(299, 25)
        Me.TXTaplus.Name = "TXTaplus"
        Me.TXTaplus.Size = New System.Drawing.Size(48, 20)
        Me.TXTaplus.TabIndex = 9
        Me.TXTaplus.Text = "10"
        Me.ToolTip1.SetToolTip(Me.TXTaplus, "Intelligent search first angle from previous step")
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(235, 25)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(64, 24)
        Me.Label16.TabIndex = 8
        Me.Label16.Text = "to + angle="
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TXTaMinus
        '
        Me.TXTaMinus.Location = New System.Drawing.Point(187, 25)
        Me.TXTaMinus.Name = "TXTaMinus"
        Me.TXTaMinus.Size = New System.Drawing.Size(48, 20)
        Me.TXTaMinus.TabIndex = 6
        Me.TXTaMinus.Text = "8"
        Me.ToolTip1.SetToolTip(Me.TXTaMinus, "Intelligent search start angle from previous step.")
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(139, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(48, 24)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "- angle="
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CHKuseIsearch
        '
        Me.HelpProvider1.SetHelpKeyword(Me.CHKuseIsearch, "Performs intelligent search for critical solution")
        Me.CHKuseIsearch.Location = New System.Drawing.Point(3, 17)
        Me.CHKuseIsearch.Name = "CHKuseIsearch"
        Me.HelpProvider1.SetShowHelp(Me.CHKuseIsearch, True)
        Me.CHKuseIsearch.Size = New System.Drawing.Size(136, 32)
        Me.CHKuseIsearch.TabIndex = 5
        Me.CHKuseIsearch.Text = "Use intelligent search from previous solution"
        Me.ToolTip1.SetToolTip(Me.CHKuseIsearch, "This option is used for wedge search analyses to speed up calculations.")
        '
        'TXT_Update
        '
        Me.TXT_Update.Location = New System.Drawing.Point(288, 303)
        Me.TXT_Update.Name = "TXT_Update"
        Me.TXT_Update.Size = New System.Drawing.Size(48, 24)
        Me.TXT_Update.TabIndex = 4
        Me.TXT_Update.Text = "UPDATE"
        Me.TXT_Update.Visible = False
        '
        'BTNreset
        '
        Me.BTNreset.Location = New System.Drawing.Point(359, 299)
        Me.BTNreset.Name = "BTNreset"
        Me.BTNreset.Size = New System.Drawing.Size(56, 24)
        Me.BTNreset.TabIndex = 3
        Me.BTNreset.Text = "Reset"
        Me.ToolTip1.SetToolTip(Me.BTNreset, "Resets combinations")
        Me.BTNreset.Visible = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        Me.ErrorProvider1.DataMember = ""
        '
        'HelpProvider1
        '
        Me.HelpProvider1.HelpNamespace = ParentDirectory + "Doc\ENG\Help\Trench1.0-Help.chm"
        '
        'TXT_Cred
        '
        Me.TXT_Cred.Location = New System.Drawing.Point(196, 19)
        Me.TXT_Cred.Name = "TXT_Cred"
        Me.TXT_Cred.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Cred.TabIndex = 4
        Me.TXT_Cred.Text = "33.3"
        Me.ToolTip1.SetToolTip(Me.TXT_Cred, "Reduces side cohesion for 3D calculations.")
        '
        'TXT_mesh
        '
        Me.TXT_mesh.Location = New System.Drawing.Point(196, 8)
        Me.TXT_mesh.Name = "TXT_mesh"
        Me.TXT_mesh.Size = New System.Drawing.Size(48, 20)
        Me.TXT_mesh.TabIndex = 8
        Me.TXT_mesh.Text = "0.5"
        Me.ToolTip1.SetToolTip(Me.TXT_mesh, "Number of intervals along panel depth.")
        '
        'CHK_UseFS_NoWater
        '
        Me.CHK_UseFS_NoWater.Location = New System.Drawing.Point(6, 16)
        Me.CHK_UseFS_NoWater.Name = "CHK_UseFS_NoWater"
        Me.CHK_UseFS_NoWater.Size = New System.Drawing.Size(338, 26)
        Me.CHK_UseFS_NoWater.TabIndex = 10
        Me.CHK_UseFS_NoWater.Text = "Use FS= (Pf-Pw)/(Pacting)"
        Me.ToolTip1.SetToolTip(Me.CHK_UseFS_NoWater, "This definition of Safety Factor is more sensitive to soil strength changes.")
        '
        'CHK_UseLq
        '
        Me.CHK_UseLq.Location = New System.Drawing.Point(6, 300)
        Me.CHK_UseLq.Name = "CHK_UseLq"
        Me.CHK_UseLq.Size = New System.Drawing.Size(276, 26)
        Me.CHK_UseLq.TabIndex = 9
        Me.CHK_UseLq.Text = "Use surcharges in main design section"
        Me.ToolTip1.SetToolTip(Me.CHK_UseLq, "Use design section surcharges")
        '
        'TXT_qS
        '
        Me.TXT_qS.Location = New System.Drawing.Point(192, 8)
        Me.TXT_qS.Name = "TXT_qS"
        Me.TXT_qS.Size = New System.Drawing.Size(48, 20)
        Me.TXT_qS.TabIndex = 8
        Me.TXT_qS.Text = "0.5"
        Me.ToolTip1.SetToolTip(Me.TXT_qS, "Number of intervals along panel depth.")
        '
        'BTNcancel
        '
        Me.BTNcancel.Location = New System.Drawing.Point(528, 367)
        Me.BTNcancel.Name = "BTNcancel"
        Me.BTNcancel.Size = New System.Drawing.Size(56, 24)
        Me.BTNcancel.TabIndex = 13
        Me.BTNcancel.Text = "Cancel"
        '
        'BTNok
        '
        Me.BTNok.Location = New System.Drawing.Point(461, 367)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(56, 24)
        Me.BTNok.TabIndex = 12
        Me.BTNok.Text = "OK"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Controls.Add(Me.TXT_Cred)
        Me.GroupBox4.Controls.Add(Me.Label13)
        Me.GroupBox4.Controls.Add(Me.Label12)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 182)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(415, 45)
        Me.GroupBox4.TabIndex = 14
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Side Cohesion Reduction"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(244, 19)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(32, 24)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "%"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(153, 27)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 16)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "C-SIDE"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("TechnicBold", 9.749999!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label12.Location = New System.Drawing.Point(137, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(16, 24)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "R"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Controls.Add(Me.TXT_mesh)
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(3, 227)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(415, 34)
        Me.GroupBox5.TabIndex = 15
        Me.GroupBox5.TabStop = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(250, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 16)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "ft"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(14, 9)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(179, 20)
        Me.Label18.TabIndex = 9
        Me.Label18.Text = "Calculation Intervals"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.CHK_UseFS_NoWater)
        Me.GroupBox6.Location = New System.Drawing.Point(3, 233)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(412, 48)
        Me.GroupBox6.TabIndex = 17
        Me.GroupBox6.TabStop = False
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Panel2)
        Me.GroupBox7.Controls.Add(Me.RBTN_New1)
        Me.GroupBox7.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox7.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(149, 356)
        Me.GroupBox7.TabIndex = 44
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Tieback Sections"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LST)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(143, 273)
        Me.Panel2.TabIndex = 21
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(0, 0)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(143, 264)
        Me.LST.TabIndex = 17
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "03cb9bca-eebb-4b65-b655-aec85ba51939"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 289)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(143, 32)
        Me.RBTN_New1.TabIndex = 19
        Me.RBTN_New1.Text = "Add new stability combination"
        Me.RBTN_New1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "35e962a4-3c4d-4961-947f-4c1bc6a8aed2"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 321)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(143, 32)
        Me.RBTN_Delete1.TabIndex = 20
        Me.RBTN_Delete1.Text = "Delete selected stability combination"
        Me.RBTN_Delete1.WordWrap = True
        '
        'Tab1
        '
        Me.Tab1.Controls.Add(Me.TabPage1)
        Me.Tab1.Controls.Add(Me.TabPage2)
        Me.Tab1.Enabled = False
        Me.Tab1.Location = New System.Drawing.Point(155, 0)
        Me.Tab1.Name = "Tab1"
        Me.Tab1.SelectedIndex = 0
        Me.Tab1.Size = New System.Drawing.Size(429, 356)
        Me.Tab1.TabIndex = 45
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.TXT_Update)
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Controls.Add(Me.BTNreset)
        Me.TabPage1.Controls.Add(Me.CHK_UseLq)
        Me.TabPage1.Controls.Add(Me.GroupBox5)
        Me.TabPage1.Controls.Add(Me.GroupBox4)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Controls.Add(Me.GroupBox8)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(421, 330)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General information"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LAB_qS1)
        Me.GroupBox3.Controls.Add(Me.TXT_qS)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 261)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(415, 34)
        Me.GroupBox3.TabIndex = 17
        Me.GroupBox3.TabStop = False
        '
        'LAB_qS1
        '
        Me.LAB_qS1.Location = New System.Drawing.Point(246, 9)
        Me.LAB_qS1.Name = "LAB_qS1"
        Me.LAB_qS1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_qS1.TabIndex = 10
        Me.LAB_qS1.Text = "ksf"
        Me.LAB_qS1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(60, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(132, 20)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "Surcharge intensity"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.BTN_Color)
        Me.GroupBox8.Controls.Add(Me.Label7)
        Me.GroupBox8.Controls.Add(Me.CBX_Windex)
        Me.GroupBox8.Controls.Add(Me.Label6)
        Me.GroupBox8.Controls.Add(Me.Label4)
        Me.GroupBox8.Controls.Add(Me.CBX_Stages)
        Me.GroupBox8.Controls.Add(Me.CBX_DS)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(415, 96)
        Me.GroupBox8.TabIndex = 16
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Apply analysis to Design section and stage"
        '
        'BTN_Color
        '
        Me.BTN_Color.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BTN_Color.Location = New System.Drawing.Point(9, 66)
        Me.BTN_Color.Name = "BTN_Color"
        Me.BTN_Color.Size = New System.Drawing.Size(111, 24)
        Me.BTN_Color.TabIndex = 6
        Me.BTN_Color.Text = "Color"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(123, 74)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(140, 19)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Select wall"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Windex
        '
        Me.CBX_Windex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Windex.FormattingEnabled = True
        Me.CBX_Windex.Location = New System.Drawing.Point(269, 72)
        Me.CBX_Windex.Name = "CBX_Windex"
        Me.CBX_Windex.Size = New System.Drawing.Size(129, 21)
        Me.CBX_Windex.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(236, 19)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Select stage (recommend select 0)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(11, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(176, 19)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "Design section"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Stages
        '
        Me.CBX_Stages.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stages.FormattingEnabled = True
        Me.CBX_Stages.Location = New System.Drawing.Point(248, 44)
        Me.CBX_Stages.Name = "CBX_Stages"
        Me.CBX_Stages.Size = New System.Drawing.Size(150, 21)
        Me.CBX_Stages.TabIndex = 1
        '
        'CBX_DS
        '
        Me.CBX_DS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DS.FormattingEnabled = True
        Me.CBX_DS.Location = New System.Drawing.Point(190, 19)
        Me.CBX_DS.Name = "CBX_DS"
        Me.CBX_DS.Size = New System.Drawing.Size(208, 21)
        Me.CBX_DS.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.CHK_FluidSliceFriction)
        Me.TabPage2.Controls.Add(Me.CHKuseIsearch)
        Me.TabPage2.Controls.Add(Me.GroupBox6)
        Me.TabPage2.Controls.Add(Me.CHK_VerticalWedge)
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.CHK_Active)
        Me.TabPage2.Controls.Add(Me.TXTaMinus)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.TXTaplus)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(421, 330)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "B. Advanced"
        '
        'TrenchForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(588, 403)
        Me.Controls.Add(Me.Tab1)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.BTNcancel)
        Me.Controls.Add(Me.BTNok)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TrenchForm"
        Me.Text = "Trench Analysis Options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Tab1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents Tab1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_Stages As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_DS As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CBX_Windex As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_qS1 As System.Windows.Forms.Label
    Friend WithEvents TXT_qS As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents BTN_Color As System.Windows.Forms.Button
End Class
End Namespace
