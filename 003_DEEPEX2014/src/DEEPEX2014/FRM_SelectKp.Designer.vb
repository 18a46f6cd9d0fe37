Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SelectKp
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SelectKp))
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LAB_CaquotKpHTab = New System.Windows.Forms.Label()
        Me.LAB_CaquotKpTab = New System.Windows.Forms.Label()
        Me.LAB_KpH_Lancellotta = New System.Windows.Forms.Label()
        Me.LAB_Kp_Lancellotta = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LAB_KpH_Caquot = New System.Windows.Forms.Label()
        Me.LAB_Kp_Caquot = New System.Windows.Forms.Label()
        Me.LAB_KpHcoul = New System.Windows.Forms.Label()
        Me.LAB_KpCoul = New System.Windows.Forms.Label()
        Me.LAB_BbyFr = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LAB_DbyF = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_FR = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CorrelationValuePicker1 = New correlationControl.CorrelationValuePicker()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New Elegant.Ui.Panel()
        Me.EfgGroupBox1_ = New System.Windows.Forms.GroupBox()
        Me.BTN_EXIT = New Elegant.Ui.Button()
        Me.EfgGroupBox4_ = New System.Windows.Forms.GroupBox()
        Me.Egf_Coulomb_ = New System.Windows.Forms.GroupBox()
        Me.BTN_AcceptCoulomb = New Elegant.Ui.Button()
        Me.EfgGroupBox6_ = New System.Windows.Forms.GroupBox()
        Me.BTN_AcceptCaquotTables = New Elegant.Ui.Button()
        Me.EfgGroupBox3_ = New System.Windows.Forms.GroupBox()
        Me.BTN_Lancellotta = New Elegant.Ui.Button()
        Me.EfgGroupBox2_ = New System.Windows.Forms.GroupBox()
        Me.BTN_AcceptCaquot = New Elegant.Ui.Button()
        Me.EfgGroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TXT_Az = New Elegant.Ui.TextBox()
        Me.TXT_aX = New Elegant.Ui.TextBox()
        Me.TXT_d = New Elegant.Ui.NumericUpDown()
        Me.TXT_b = New Elegant.Ui.NumericUpDown()
        Me.TXT_Fr = New Elegant.Ui.NumericUpDown()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.EC7 = New System.Windows.Forms.GroupBox()
        Me.LAB_Kph_EC7 = New System.Windows.Forms.Label()
        Me.BTN_AcceptEC7 = New Elegant.Ui.Button()
        Me.LAB_KpEC7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LAB_KpH_Orr = New System.Windows.Forms.Label()
        Me.BTN_Accept_Orr = New Elegant.Ui.Button()
        Me.LAB_kP_Orr = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.EfgGroupBox1_.SuspendLayout()
        Me.EfgGroupBox4_.SuspendLayout()
        Me.Egf_Coulomb_.SuspendLayout()
        Me.EfgGroupBox6_.SuspendLayout()
        Me.EfgGroupBox3_.SuspendLayout()
        Me.EfgGroupBox2_.SuspendLayout()
        Me.EfgGroupBox5.SuspendLayout()
        CType(Me.TXT_d, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TXT_b, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TXT_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.EC7.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(765, 15)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(121, 62)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Kph = Passive Coefficient in Horizontal Direction. Program uses Kph."
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'LAB_CaquotKpHTab
        '
        Me.LAB_CaquotKpHTab.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_CaquotKpHTab.Location = New System.Drawing.Point(17, 44)
        Me.LAB_CaquotKpHTab.Name = "LAB_CaquotKpHTab"
        Me.LAB_CaquotKpHTab.Size = New System.Drawing.Size(68, 19)
        Me.LAB_CaquotKpHTab.TabIndex = 13
        Me.LAB_CaquotKpHTab.Text = "Kph :"
        Me.LAB_CaquotKpHTab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_CaquotKpTab
        '
        Me.LAB_CaquotKpTab.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_CaquotKpTab.Location = New System.Drawing.Point(17, 16)
        Me.LAB_CaquotKpTab.Name = "LAB_CaquotKpTab"
        Me.LAB_CaquotKpTab.Size = New System.Drawing.Size(68, 19)
        Me.LAB_CaquotKpTab.TabIndex = 12
        Me.LAB_CaquotKpTab.Text = "Kp :"
        Me.LAB_CaquotKpTab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_KpH_Lancellotta
        '
        Me.LAB_KpH_Lancellotta.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_KpH_Lancellotta.Location = New System.Drawing.Point(16, 44)
        Me.LAB_KpH_Lancellotta.Name = "LAB_KpH_Lancellotta"
        Me.LAB_KpH_Lancellotta.Size = New System.Drawing.Size(68, 19)
        Me.LAB_KpH_Lancellotta.TabIndex = 15
        Me.LAB_KpH_Lancellotta.Text = "Kph :"
        Me.LAB_KpH_Lancellotta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Kp_Lancellotta
        '
        Me.LAB_Kp_Lancellotta.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Kp_Lancellotta.Location = New System.Drawing.Point(16, 16)
        Me.LAB_Kp_Lancellotta.Name = "LAB_Kp_Lancellotta"
        Me.LAB_Kp_Lancellotta.Size = New System.Drawing.Size(68, 19)
        Me.LAB_Kp_Lancellotta.TabIndex = 14
        Me.LAB_Kp_Lancellotta.Text = "Kp :"
        Me.LAB_Kp_Lancellotta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(6, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 19)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Kph :"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 19)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Kp :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_KpH_Caquot
        '
        Me.LAB_KpH_Caquot.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_KpH_Caquot.Location = New System.Drawing.Point(16, 44)
        Me.LAB_KpH_Caquot.Name = "LAB_KpH_Caquot"
        Me.LAB_KpH_Caquot.Size = New System.Drawing.Size(68, 19)
        Me.LAB_KpH_Caquot.TabIndex = 13
        Me.LAB_KpH_Caquot.Text = "Kph :"
        Me.LAB_KpH_Caquot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Kp_Caquot
        '
        Me.LAB_Kp_Caquot.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Kp_Caquot.Location = New System.Drawing.Point(16, 16)
        Me.LAB_Kp_Caquot.Name = "LAB_Kp_Caquot"
        Me.LAB_Kp_Caquot.Size = New System.Drawing.Size(68, 19)
        Me.LAB_Kp_Caquot.TabIndex = 12
        Me.LAB_Kp_Caquot.Text = "Kp :"
        Me.LAB_Kp_Caquot.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_KpHcoul
        '
        Me.LAB_KpHcoul.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_KpHcoul.Location = New System.Drawing.Point(7, 44)
        Me.LAB_KpHcoul.Name = "LAB_KpHcoul"
        Me.LAB_KpHcoul.Size = New System.Drawing.Size(68, 19)
        Me.LAB_KpHcoul.TabIndex = 15
        Me.LAB_KpHcoul.Text = "Kph :"
        Me.LAB_KpHcoul.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_KpCoul
        '
        Me.LAB_KpCoul.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_KpCoul.Location = New System.Drawing.Point(6, 16)
        Me.LAB_KpCoul.Name = "LAB_KpCoul"
        Me.LAB_KpCoul.Size = New System.Drawing.Size(68, 19)
        Me.LAB_KpCoul.TabIndex = 14
        Me.LAB_KpCoul.Text = "Kp :"
        Me.LAB_KpCoul.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_BbyFr
        '
        Me.LAB_BbyFr.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_BbyFr.Location = New System.Drawing.Point(54, 92)
        Me.LAB_BbyFr.Name = "LAB_BbyFr"
        Me.LAB_BbyFr.Size = New System.Drawing.Size(40, 15)
        Me.LAB_BbyFr.TabIndex = 9
        Me.LAB_BbyFr.Text = "0"
        Me.LAB_BbyFr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label5.Location = New System.Drawing.Point(5, 90)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 19)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "b/f ="
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DbyF
        '
        Me.LAB_DbyF.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_DbyF.Location = New System.Drawing.Point(55, 62)
        Me.LAB_DbyF.Name = "LAB_DbyF"
        Me.LAB_DbyF.Size = New System.Drawing.Size(40, 15)
        Me.LAB_DbyF.TabIndex = 7
        Me.LAB_DbyF.Text = "0"
        Me.LAB_DbyF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 19)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "d/f ="
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(94, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "o"
        '
        'LAB_FR
        '
        Me.LAB_FR.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FR.Location = New System.Drawing.Point(55, 34)
        Me.LAB_FR.Name = "LAB_FR"
        Me.LAB_FR.Size = New System.Drawing.Size(40, 15)
        Me.LAB_FR.TabIndex = 4
        Me.LAB_FR.Text = "0"
        Me.LAB_FR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 19)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "f ="
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CorrelationValuePicker1
        '
        Me.CorrelationValuePicker1.CurveSelectorVisible = True
        Me.CorrelationValuePicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CorrelationValuePicker1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CorrelationValuePicker1.GraphTitle = "Kp vs. Soil Friction Angle"
        Me.CorrelationValuePicker1.Location = New System.Drawing.Point(0, 0)
        Me.CorrelationValuePicker1.Margin = New System.Windows.Forms.Padding(4)
        Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(700, 400)
        Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
        Me.CorrelationValuePicker1.Size = New System.Drawing.Size(906, 416)
        Me.CorrelationValuePicker1.SymbolSize = 5
        Me.CorrelationValuePicker1.TabIndex = 1
        Me.CorrelationValuePicker1.titleReadOnly = True
        Me.CorrelationValuePicker1.XAxisTitle = "Soil Friction Angle (degrees)"
        Me.CorrelationValuePicker1.YAxisTitle = "Kp"
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(780, 402)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(786, 408)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(551, 35)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 19)
        Me.Label16.TabIndex = 26
        Me.Label16.Text = "g"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(448, 37)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(49, 19)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "az="
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(551, 12)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(49, 19)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "g"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(448, 12)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(49, 19)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "ax="
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(269, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(15, 17)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "o"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(138, 26)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(15, 17)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "o"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label7.Location = New System.Drawing.Point(13, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 19)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "f ="
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label10.Location = New System.Drawing.Point(144, 29)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(49, 19)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "b ="
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(400, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(15, 17)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "o"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label12.Location = New System.Drawing.Point(276, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 19)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "d ="
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 442)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(914, 209)
        Me.Panel1.TabIndex = 6
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.EfgGroupBox1_)
        Me.Panel3.Controls.Add(Me.EfgGroupBox5)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(914, 209)
        Me.Panel3.TabIndex = 4
        Me.Panel3.Text = "Panel3"
        '
        'EfgGroupBox1_
        '
        Me.EfgGroupBox1_.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EfgGroupBox1_.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroupBox1_.Controls.Add(Me.BTN_EXIT)
        Me.EfgGroupBox1_.Controls.Add(Me.Label13)
        Me.EfgGroupBox1_.Controls.Add(Me.EfgGroupBox4_)
        Me.EfgGroupBox1_.Controls.Add(Me.Label1)
        Me.EfgGroupBox1_.Controls.Add(Me.LAB_FR)
        Me.EfgGroupBox1_.Controls.Add(Me.Label3)
        Me.EfgGroupBox1_.Controls.Add(Me.LAB_BbyFr)
        Me.EfgGroupBox1_.Controls.Add(Me.Label4)
        Me.EfgGroupBox1_.Controls.Add(Me.Label5)
        Me.EfgGroupBox1_.Controls.Add(Me.LAB_DbyF)
        Me.EfgGroupBox1_.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1_.Location = New System.Drawing.Point(0, 62)
        Me.EfgGroupBox1_.Name = "EfgGroupBox1_"
        Me.EfgGroupBox1_.Size = New System.Drawing.Size(913, 144)
        Me.EfgGroupBox1_.TabIndex = 4
        Me.EfgGroupBox1_.TabStop = False
        Me.EfgGroupBox1_.Text = "Passive Coefficient Values"
        '
        'BTN_EXIT
        '
        Me.BTN_EXIT.Id = "bbdd2d1d-a1e8-4344-8579-03d3e11f841d"
        Me.BTN_EXIT.Location = New System.Drawing.Point(768, 84)
        Me.BTN_EXIT.Name = "BTN_EXIT"
        Me.BTN_EXIT.Size = New System.Drawing.Size(118, 48)
        Me.BTN_EXIT.TabIndex = 5
        Me.BTN_EXIT.Text = "Exit (Without Accepting New Values)"
        Me.BTN_EXIT.WordWrap = True
        '
        'EfgGroupBox4_
        '
        Me.EfgGroupBox4_.Controls.Add(Me.GroupBox1)
        Me.EfgGroupBox4_.Controls.Add(Me.EC7)
        Me.EfgGroupBox4_.Controls.Add(Me.Egf_Coulomb_)
        Me.EfgGroupBox4_.Controls.Add(Me.EfgGroupBox6_)
        Me.EfgGroupBox4_.Controls.Add(Me.EfgGroupBox3_)
        Me.EfgGroupBox4_.Controls.Add(Me.Label2)
        Me.EfgGroupBox4_.Controls.Add(Me.EfgGroupBox2_)
        Me.EfgGroupBox4_.Controls.Add(Me.Label6)
        Me.EfgGroupBox4_.Location = New System.Drawing.Point(108, 11)
        Me.EfgGroupBox4_.Name = "EfgGroupBox4_"
        Me.EfgGroupBox4_.Size = New System.Drawing.Size(651, 130)
        Me.EfgGroupBox4_.TabIndex = 10
        Me.EfgGroupBox4_.TabStop = False
        '
        'Egf_Coulomb_
        '
        Me.Egf_Coulomb_.Controls.Add(Me.LAB_KpHcoul)
        Me.Egf_Coulomb_.Controls.Add(Me.BTN_AcceptCoulomb)
        Me.Egf_Coulomb_.Controls.Add(Me.LAB_KpCoul)
        Me.Egf_Coulomb_.Location = New System.Drawing.Point(379, 11)
        Me.Egf_Coulomb_.Name = "Egf_Coulomb_"
        Me.Egf_Coulomb_.Size = New System.Drawing.Size(82, 113)
        Me.Egf_Coulomb_.TabIndex = 6
        Me.Egf_Coulomb_.TabStop = False
        Me.Egf_Coulomb_.Text = "Coulomb"
        '
        'BTN_AcceptCoulomb
        '
        Me.BTN_AcceptCoulomb.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AcceptCoulomb.Id = "0af09456-ec2b-49aa-99fe-d49bdd56af12"
        Me.BTN_AcceptCoulomb.Location = New System.Drawing.Point(3, 70)
        Me.BTN_AcceptCoulomb.Name = "BTN_AcceptCoulomb"
        Me.BTN_AcceptCoulomb.Size = New System.Drawing.Size(76, 40)
        Me.BTN_AcceptCoulomb.TabIndex = 0
        Me.BTN_AcceptCoulomb.Text = "Accept Value of Kph"
        Me.BTN_AcceptCoulomb.WordWrap = True
        '
        'EfgGroupBox6_
        '
        Me.EfgGroupBox6_.Controls.Add(Me.BTN_AcceptCaquotTables)
        Me.EfgGroupBox6_.Controls.Add(Me.LAB_CaquotKpHTab)
        Me.EfgGroupBox6_.Controls.Add(Me.LAB_CaquotKpTab)
        Me.EfgGroupBox6_.Location = New System.Drawing.Point(171, 11)
        Me.EfgGroupBox6_.Name = "EfgGroupBox6_"
        Me.EfgGroupBox6_.Size = New System.Drawing.Size(101, 113)
        Me.EfgGroupBox6_.TabIndex = 6
        Me.EfgGroupBox6_.TabStop = False
        Me.EfgGroupBox6_.Text = "Caquot-Tables"
        '
        'BTN_AcceptCaquotTables
        '
        Me.BTN_AcceptCaquotTables.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AcceptCaquotTables.Id = "c2e579e8-a232-44e9-8043-bd905cd7931f"
        Me.BTN_AcceptCaquotTables.Location = New System.Drawing.Point(3, 70)
        Me.BTN_AcceptCaquotTables.Name = "BTN_AcceptCaquotTables"
        Me.BTN_AcceptCaquotTables.Size = New System.Drawing.Size(95, 40)
        Me.BTN_AcceptCaquotTables.TabIndex = 0
        Me.BTN_AcceptCaquotTables.Text = "Accept Value of Kph"
        Me.BTN_AcceptCaquotTables.WordWrap = True
        '
        'EfgGroupBox3_
        '
        Me.EfgGroupBox3_.Controls.Add(Me.BTN_Lancellotta)
        Me.EfgGroupBox3_.Controls.Add(Me.LAB_KpH_Lancellotta)
        Me.EfgGroupBox3_.Controls.Add(Me.LAB_Kp_Lancellotta)
        Me.EfgGroupBox3_.Location = New System.Drawing.Point(275, 11)
        Me.EfgGroupBox3_.Name = "EfgGroupBox3_"
        Me.EfgGroupBox3_.Size = New System.Drawing.Size(101, 113)
        Me.EfgGroupBox3_.TabIndex = 5
        Me.EfgGroupBox3_.TabStop = False
        Me.EfgGroupBox3_.Text = "Lancellotta"
        '
        'BTN_Lancellotta
        '
        Me.BTN_Lancellotta.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Lancellotta.Id = "c8ca29d5-7dbf-466e-8370-d891d7f4de9a"
        Me.BTN_Lancellotta.Location = New System.Drawing.Point(3, 70)
        Me.BTN_Lancellotta.Name = "BTN_Lancellotta"
        Me.BTN_Lancellotta.Size = New System.Drawing.Size(95, 40)
        Me.BTN_Lancellotta.TabIndex = 0
        Me.BTN_Lancellotta.Text = "Accept Value of Kph"
        Me.BTN_Lancellotta.WordWrap = True
        '
        'EfgGroupBox2_
        '
        Me.EfgGroupBox2_.Controls.Add(Me.BTN_AcceptCaquot)
        Me.EfgGroupBox2_.Controls.Add(Me.LAB_KpH_Caquot)
        Me.EfgGroupBox2_.Controls.Add(Me.LAB_Kp_Caquot)
        Me.EfgGroupBox2_.Location = New System.Drawing.Point(68, 11)
        Me.EfgGroupBox2_.Name = "EfgGroupBox2_"
        Me.EfgGroupBox2_.Size = New System.Drawing.Size(101, 113)
        Me.EfgGroupBox2_.TabIndex = 5
        Me.EfgGroupBox2_.TabStop = False
        Me.EfgGroupBox2_.Text = "Caquot-Kerisel"
        '
        'BTN_AcceptCaquot
        '
        Me.BTN_AcceptCaquot.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AcceptCaquot.Id = "d4f9dd42-b7f3-40d0-9b9e-27bf43f1f3dc"
        Me.BTN_AcceptCaquot.Location = New System.Drawing.Point(3, 70)
        Me.BTN_AcceptCaquot.Name = "BTN_AcceptCaquot"
        Me.BTN_AcceptCaquot.Size = New System.Drawing.Size(95, 40)
        Me.BTN_AcceptCaquot.TabIndex = 0
        Me.BTN_AcceptCaquot.Text = "Accept Value of Kph"
        Me.BTN_AcceptCaquot.WordWrap = True
        '
        'EfgGroupBox5
        '
        Me.EfgGroupBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroupBox5.Controls.Add(Me.Label16)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_Az)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_aX)
        Me.EfgGroupBox5.Controls.Add(Me.Label17)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_d)
        Me.EfgGroupBox5.Controls.Add(Me.Label15)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_b)
        Me.EfgGroupBox5.Controls.Add(Me.Label14)
        Me.EfgGroupBox5.Controls.Add(Me.TXT_Fr)
        Me.EfgGroupBox5.Controls.Add(Me.Label9)
        Me.EfgGroupBox5.Controls.Add(Me.Label12)
        Me.EfgGroupBox5.Controls.Add(Me.Label11)
        Me.EfgGroupBox5.Controls.Add(Me.Label8)
        Me.EfgGroupBox5.Controls.Add(Me.Label10)
        Me.EfgGroupBox5.Controls.Add(Me.Label7)
        Me.EfgGroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox5.Name = "EfgGroupBox5"
        Me.EfgGroupBox5.Size = New System.Drawing.Size(914, 58)
        Me.EfgGroupBox5.TabIndex = 3
        Me.EfgGroupBox5.TabStop = False
        Me.EfgGroupBox5.Text = "Friction Angle, Wall Friction, and Slope Angle B"
        '
        'TXT_Az
        '
        Me.TXT_Az.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Az.Id = "78dea538-438f-42dc-a14c-059fe45c9696"
        Me.TXT_Az.Location = New System.Drawing.Point(497, 34)
        Me.TXT_Az.Name = "TXT_Az"
        Me.TXT_Az.Size = New System.Drawing.Size(50, 21)
        Me.TXT_Az.TabIndex = 4
        Me.TXT_Az.Text = "0"
        Me.TXT_Az.TextEditorWidth = 44
        '
        'TXT_aX
        '
        Me.TXT_aX.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_aX.Id = "2d6efac2-7b87-4198-ae16-93b60dd9bc66"
        Me.TXT_aX.Location = New System.Drawing.Point(497, 12)
        Me.TXT_aX.Name = "TXT_aX"
        Me.TXT_aX.Size = New System.Drawing.Size(50, 21)
        Me.TXT_aX.TabIndex = 3
        Me.TXT_aX.Text = "0"
        Me.TXT_aX.TextEditorWidth = 44
        '
        'TXT_d
        '
        Me.TXT_d.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_d.BannerTextStyle = System.Drawing.FontStyle.Regular
        Me.TXT_d.Id = "27a2fbfb-71c3-428b-88c4-6d4408337475"
        Me.TXT_d.Location = New System.Drawing.Point(325, 28)
        Me.TXT_d.Name = "TXT_d"
        Me.TXT_d.Size = New System.Drawing.Size(72, 21)
        Me.TXT_d.TabIndex = 2
        Me.TXT_d.TextEditorWidth = 49
        '
        'TXT_b
        '
        Me.TXT_b.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_b.BannerTextStyle = System.Drawing.FontStyle.Regular
        Me.TXT_b.Id = "b355cfd3-592c-4fd0-a160-cd520d77b06d"
        Me.TXT_b.Location = New System.Drawing.Point(193, 28)
        Me.TXT_b.Minimum = New Decimal(New Integer() {45, 0, 0, -2147483648})
        Me.TXT_b.Name = "TXT_b"
        Me.TXT_b.Size = New System.Drawing.Size(75, 21)
        Me.TXT_b.TabIndex = 1
        '
        'TXT_Fr
        '
        Me.TXT_Fr.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Fr.BannerTextStyle = System.Drawing.FontStyle.Regular
        Me.TXT_Fr.DecimalPlaces = 3
        Me.TXT_Fr.Id = "d7cd6576-cfbb-4855-bee2-74415ca7d880"
        Me.TXT_Fr.Location = New System.Drawing.Point(62, 28)
        Me.TXT_Fr.Name = "TXT_Fr"
        Me.TXT_Fr.Size = New System.Drawing.Size(72, 21)
        Me.TXT_Fr.TabIndex = 0
        Me.TXT_Fr.TextEditorWidth = 49
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(914, 442)
        Me.Panel2.TabIndex = 7
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(914, 442)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.CorrelationValuePicker1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(906, 416)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Select from Graph"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(786, 408)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "Passive Coefficient Sketch"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.PictureBox2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(786, 408)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Equations"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'EC7
        '
        Me.EC7.Controls.Add(Me.LAB_Kph_EC7)
        Me.EC7.Controls.Add(Me.BTN_AcceptEC7)
        Me.EC7.Controls.Add(Me.LAB_KpEC7)
        Me.EC7.Location = New System.Drawing.Point(461, 11)
        Me.EC7.Name = "EC7"
        Me.EC7.Size = New System.Drawing.Size(82, 113)
        Me.EC7.TabIndex = 12
        Me.EC7.TabStop = False
        Me.EC7.Text = "EC7"
        '
        'LAB_Kph_EC7
        '
        Me.LAB_Kph_EC7.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Kph_EC7.Location = New System.Drawing.Point(7, 44)
        Me.LAB_Kph_EC7.Name = "LAB_Kph_EC7"
        Me.LAB_Kph_EC7.Size = New System.Drawing.Size(68, 19)
        Me.LAB_Kph_EC7.TabIndex = 15
        Me.LAB_Kph_EC7.Text = "Kph :"
        Me.LAB_Kph_EC7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_AcceptEC7
        '
        Me.BTN_AcceptEC7.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AcceptEC7.Id = "ea05d4d1-0532-4ffb-bb30-9e933864ff20"
        Me.BTN_AcceptEC7.Location = New System.Drawing.Point(3, 70)
        Me.BTN_AcceptEC7.Name = "BTN_AcceptEC7"
        Me.BTN_AcceptEC7.Size = New System.Drawing.Size(76, 40)
        Me.BTN_AcceptEC7.TabIndex = 0
        Me.BTN_AcceptEC7.Text = "Accept Value of Kph"
        Me.BTN_AcceptEC7.WordWrap = True
        '
        'LAB_KpEC7
        '
        Me.LAB_KpEC7.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_KpEC7.Location = New System.Drawing.Point(6, 16)
        Me.LAB_KpEC7.Name = "LAB_KpEC7"
        Me.LAB_KpEC7.Size = New System.Drawing.Size(68, 19)
        Me.LAB_KpEC7.TabIndex = 14
        Me.LAB_KpEC7.Text = "Kp :"
        Me.LAB_KpEC7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LAB_KpH_Orr)
        Me.GroupBox1.Controls.Add(Me.BTN_Accept_Orr)
        Me.GroupBox1.Controls.Add(Me.LAB_kP_Orr)
        Me.GroupBox1.Location = New System.Drawing.Point(543, 11)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(82, 113)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "EC7_Orr"
        '
        'LAB_KpH_Orr
        '
        Me.LAB_KpH_Orr.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_KpH_Orr.Location = New System.Drawing.Point(7, 44)
        Me.LAB_KpH_Orr.Name = "LAB_KpH_Orr"
        Me.LAB_KpH_Orr.Size = New System.Drawing.Size(68, 19)
        Me.LAB_KpH_Orr.TabIndex = 15
        Me.LAB_KpH_Orr.Text = "Kph :"
        Me.LAB_KpH_Orr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_Accept_Orr
        '
        Me.BTN_Accept_Orr.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Accept_Orr.Id = "c53a4e98-7361-46c7-ad16-1156726631c3"
        Me.BTN_Accept_Orr.Location = New System.Drawing.Point(3, 70)
        Me.BTN_Accept_Orr.Name = "BTN_Accept_Orr"
        Me.BTN_Accept_Orr.Size = New System.Drawing.Size(76, 40)
        Me.BTN_Accept_Orr.TabIndex = 0
        Me.BTN_Accept_Orr.Text = "Accept Value of Kph"
        Me.BTN_Accept_Orr.WordWrap = True
        '
        'LAB_kP_Orr
        '
        Me.LAB_kP_Orr.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_kP_Orr.Location = New System.Drawing.Point(6, 16)
        Me.LAB_kP_Orr.Name = "LAB_kP_Orr"
        Me.LAB_kP_Orr.Size = New System.Drawing.Size(68, 19)
        Me.LAB_kP_Orr.TabIndex = 14
        Me.LAB_kP_Orr.Text = "Kp :"
        Me.LAB_kP_Orr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_SelectKp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(914, 651)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.MinimizeBox = False
        Me.Name = "FRM_SelectKp"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Passive Coefficient Selection"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.EfgGroupBox1_.ResumeLayout(False)
        Me.EfgGroupBox4_.ResumeLayout(False)
        Me.Egf_Coulomb_.ResumeLayout(False)
        Me.EfgGroupBox6_.ResumeLayout(False)
        Me.EfgGroupBox3_.ResumeLayout(False)
        Me.EfgGroupBox2_.ResumeLayout(False)
        Me.EfgGroupBox5.ResumeLayout(False)
        Me.EfgGroupBox5.PerformLayout()
        CType(Me.TXT_d, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TXT_b, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TXT_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.EC7.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LAB_FR As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_BbyFr As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LAB_DbyF As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LAB_KpH_Caquot As System.Windows.Forms.Label
    Friend WithEvents LAB_Kp_Caquot As System.Windows.Forms.Label
    Friend WithEvents LAB_KpHcoul As System.Windows.Forms.Label
    Friend WithEvents LAB_KpCoul As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CorrelationValuePicker1 As correlationControl.CorrelationValuePicker
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents LAB_KpH_Lancellotta As System.Windows.Forms.Label
    Friend WithEvents LAB_Kp_Lancellotta As System.Windows.Forms.Label
    Friend WithEvents LAB_CaquotKpHTab As System.Windows.Forms.Label
    Friend WithEvents LAB_CaquotKpTab As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As Elegant.Ui.Panel
    Friend WithEvents EfgGroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Fr As Elegant.Ui.NumericUpDown
    Friend WithEvents TXT_b As Elegant.Ui.NumericUpDown
    Friend WithEvents TXT_Az As Elegant.Ui.TextBox
    Friend WithEvents TXT_aX As Elegant.Ui.TextBox
    Friend WithEvents TXT_d As Elegant.Ui.NumericUpDown
    Friend WithEvents EfgGroupBox1_ As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox2_ As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox4_ As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox6_ As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_AcceptCaquotTables As Elegant.Ui.Button
    Friend WithEvents BTN_AcceptCaquot As Elegant.Ui.Button
    Friend WithEvents Egf_Coulomb_ As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_AcceptCoulomb As Elegant.Ui.Button
    Friend WithEvents EfgGroupBox3_ As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Lancellotta As Elegant.Ui.Button
    Friend WithEvents BTN_EXIT As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents EC7 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_Kph_EC7 As System.Windows.Forms.Label
    Friend WithEvents BTN_AcceptEC7 As Elegant.Ui.Button
    Friend WithEvents LAB_KpEC7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_KpH_Orr As System.Windows.Forms.Label
    Friend WithEvents BTN_Accept_Orr As Elegant.Ui.Button
    Friend WithEvents LAB_kP_Orr As System.Windows.Forms.Label
End Class
End Namespace
