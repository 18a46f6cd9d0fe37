Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SelectKa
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SelectKa))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel3 = New Elegant.Ui.Panel()
        Me.BTN_EXIT = New Elegant.Ui.Button()
        Me.EfgGroupBox1 = New System.Windows.Forms.GroupBox()
        Me.EfgGroupBox4 = New System.Windows.Forms.GroupBox()
        Me.EfgGroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TXT_sV = New Elegant.Ui.TextBox()
        Me.LAB_S1 = New System.Windows.Forms.Label()
        Me.TXT_c = New Elegant.Ui.TextBox()
        Me.BTN_Lancellotta = New Elegant.Ui.Button()
        Me.LAB_Kp_Lancellotta = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LAB_KpH_Lancellotta = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.LAB_S2 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Egf_Coulomb = New System.Windows.Forms.GroupBox()
        Me.LAB_KaHcoul = New System.Windows.Forms.Label()
        Me.BTN_AcceptCoulomb = New Elegant.Ui.Button()
        Me.LAB_KaCoul = New System.Windows.Forms.Label()
        Me.EfgGroupBox2 = New System.Windows.Forms.GroupBox()
        Me.BTN_AcceptRankine = New Elegant.Ui.Button()
        Me.LAB_KaH_Rankine = New System.Windows.Forms.Label()
        Me.LAB_Ka_Rankine = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LAB_BbyFr = New System.Windows.Forms.Label()
        Me.LAB_FR = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_DbyF = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.EfgGroupBox5_ = New System.Windows.Forms.GroupBox()
        Me.TXT_Az = New Elegant.Ui.TextBox()
        Me.TXT_d = New Elegant.Ui.NumericUpDown()
        Me.TXT_aX = New Elegant.Ui.TextBox()
        Me.TXT_b = New Elegant.Ui.NumericUpDown()
        Me.TXT_Fr = New Elegant.Ui.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CorrelationValuePicker1 = New correlationControl.CorrelationValuePicker()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.EfgGroupBox1.SuspendLayout()
        Me.EfgGroupBox4.SuspendLayout()
        Me.EfgGroupBox3.SuspendLayout()
        Me.Egf_Coulomb.SuspendLayout()
        Me.EfgGroupBox2.SuspendLayout()
        Me.EfgGroupBox5_.SuspendLayout()
        CType(Me.TXT_d, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TXT_b, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TXT_Fr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 425)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(796, 218)
        Me.Panel1.TabIndex = 7
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Label13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label13.Location = New System.Drawing.Point(638, 72)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(137, 60)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Kah = Active Coefficient in Horizontal Direction. Program uses Kah."
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_EXIT)
        Me.Panel3.Controls.Add(Me.EfgGroupBox1)
        Me.Panel3.Controls.Add(Me.EfgGroupBox5_)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Id = "c3120e4c-94d5-4c35-a3b2-8afbd9d36150"
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(796, 218)
        Me.Panel3.TabIndex = 5
        Me.Panel3.Text = "Panel3"
        '
        'BTN_EXIT
        '
        Me.BTN_EXIT.Id = "7d55717e-5927-486f-961a-06ba47c2ddf1"
        Me.BTN_EXIT.Location = New System.Drawing.Point(638, 166)
        Me.BTN_EXIT.Name = "BTN_EXIT"
        Me.BTN_EXIT.Size = New System.Drawing.Size(137, 33)
        Me.BTN_EXIT.TabIndex = 2
        Me.BTN_EXIT.Text = "Exit (Without Accepting New Values)"
        Me.BTN_EXIT.WordWrap = True
        '
        'EfgGroupBox1
        '
        Me.EfgGroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroupBox1.Controls.Add(Me.EfgGroupBox4)
        Me.EfgGroupBox1.Controls.Add(Me.Label1)
        Me.EfgGroupBox1.Controls.Add(Me.LAB_BbyFr)
        Me.EfgGroupBox1.Controls.Add(Me.LAB_FR)
        Me.EfgGroupBox1.Controls.Add(Me.Label5)
        Me.EfgGroupBox1.Controls.Add(Me.Label3)
        Me.EfgGroupBox1.Controls.Add(Me.LAB_DbyF)
        Me.EfgGroupBox1.Controls.Add(Me.Label4)
        Me.EfgGroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox1.Location = New System.Drawing.Point(3, 59)
        Me.EfgGroupBox1.Name = "EfgGroupBox1"
        Me.EfgGroupBox1.Size = New System.Drawing.Size(628, 155)
        Me.EfgGroupBox1.TabIndex = 1
        Me.EfgGroupBox1.TabStop = False
        Me.EfgGroupBox1.Text = "Active Coefficient Values"
        '
        'EfgGroupBox4
        '
        Me.EfgGroupBox4.Controls.Add(Me.EfgGroupBox3)
        Me.EfgGroupBox4.Controls.Add(Me.Egf_Coulomb)
        Me.EfgGroupBox4.Controls.Add(Me.EfgGroupBox2)
        Me.EfgGroupBox4.Controls.Add(Me.Label2)
        Me.EfgGroupBox4.Controls.Add(Me.Label6)
        Me.EfgGroupBox4.Location = New System.Drawing.Point(108, 11)
        Me.EfgGroupBox4.Name = "EfgGroupBox4"
        Me.EfgGroupBox4.Size = New System.Drawing.Size(517, 140)
        Me.EfgGroupBox4.TabIndex = 10
        Me.EfgGroupBox4.TabStop = False
        '
        'EfgGroupBox3
        '
        Me.EfgGroupBox3.Controls.Add(Me.TXT_sV)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_S1)
        Me.EfgGroupBox3.Controls.Add(Me.TXT_c)
        Me.EfgGroupBox3.Controls.Add(Me.BTN_Lancellotta)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_Kp_Lancellotta)
        Me.EfgGroupBox3.Controls.Add(Me.Label22)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_KpH_Lancellotta)
        Me.EfgGroupBox3.Controls.Add(Me.Label21)
        Me.EfgGroupBox3.Controls.Add(Me.Label18)
        Me.EfgGroupBox3.Controls.Add(Me.LAB_S2)
        Me.EfgGroupBox3.Controls.Add(Me.Label20)
        Me.EfgGroupBox3.Location = New System.Drawing.Point(274, 10)
        Me.EfgGroupBox3.Name = "EfgGroupBox3"
        Me.EfgGroupBox3.Size = New System.Drawing.Size(237, 124)
        Me.EfgGroupBox3.TabIndex = 14
        Me.EfgGroupBox3.TabStop = False
        Me.EfgGroupBox3.Text = "Richards-Shi"
        '
        'TXT_sV
        '
        Me.TXT_sV.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_sV.Id = "4ec6c89d-83d0-41bd-9a71-3d8ba660fbf4"
        Me.TXT_sV.Location = New System.Drawing.Point(133, 51)
        Me.TXT_sV.Name = "TXT_sV"
        Me.TXT_sV.Size = New System.Drawing.Size(50, 21)
        Me.TXT_sV.TabIndex = 33
        Me.TXT_sV.Text = "1"
        Me.TXT_sV.TextEditorWidth = 44
        '
        'LAB_S1
        '
        Me.LAB_S1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_S1.Location = New System.Drawing.Point(185, 23)
        Me.LAB_S1.Name = "LAB_S1"
        Me.LAB_S1.Size = New System.Drawing.Size(49, 19)
        Me.LAB_S1.TabIndex = 30
        Me.LAB_S1.Text = "g"
        Me.LAB_S1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_c
        '
        Me.TXT_c.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_c.Id = "65f0c8ac-03ca-462b-be24-6ae8b81425a6"
        Me.TXT_c.Location = New System.Drawing.Point(133, 24)
        Me.TXT_c.Name = "TXT_c"
        Me.TXT_c.Size = New System.Drawing.Size(50, 21)
        Me.TXT_c.TabIndex = 32
        Me.TXT_c.Text = "0"
        Me.TXT_c.TextEditorWidth = 44
        '
        'BTN_Lancellotta
        '
        Me.BTN_Lancellotta.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Lancellotta.Id = "412e479f-acbf-451f-bdda-d1544039084a"
        Me.BTN_Lancellotta.Location = New System.Drawing.Point(3, 82)
        Me.BTN_Lancellotta.Name = "BTN_Lancellotta"
        Me.BTN_Lancellotta.Size = New System.Drawing.Size(231, 39)
        Me.BTN_Lancellotta.TabIndex = 0
        Me.BTN_Lancellotta.Text = "Accept Value of Kah"
        '
        'LAB_Kp_Lancellotta
        '
        Me.LAB_Kp_Lancellotta.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Kp_Lancellotta.Location = New System.Drawing.Point(6, 26)
        Me.LAB_Kp_Lancellotta.Name = "LAB_Kp_Lancellotta"
        Me.LAB_Kp_Lancellotta.Size = New System.Drawing.Size(68, 19)
        Me.LAB_Kp_Lancellotta.TabIndex = 14
        Me.LAB_Kp_Lancellotta.Text = "Kp :"
        Me.LAB_Kp_Lancellotta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(116, 48)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(49, 10)
        Me.Label22.TabIndex = 29
        Me.Label22.Text = "'"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_KpH_Lancellotta
        '
        Me.LAB_KpH_Lancellotta.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_KpH_Lancellotta.Location = New System.Drawing.Point(6, 54)
        Me.LAB_KpH_Lancellotta.Name = "LAB_KpH_Lancellotta"
        Me.LAB_KpH_Lancellotta.Size = New System.Drawing.Size(68, 19)
        Me.LAB_KpH_Lancellotta.TabIndex = 15
        Me.LAB_KpH_Lancellotta.Text = "Kph :"
        Me.LAB_KpH_Lancellotta.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label21.Location = New System.Drawing.Point(105, 50)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(14, 19)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "s"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(101, 23)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(34, 19)
        Me.Label18.TabIndex = 23
        Me.Label18.Text = "c'="
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_S2
        '
        Me.LAB_S2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_S2.Location = New System.Drawing.Point(185, 53)
        Me.LAB_S2.Name = "LAB_S2"
        Me.LAB_S2.Size = New System.Drawing.Size(49, 19)
        Me.LAB_S2.TabIndex = 27
        Me.LAB_S2.Text = "g"
        Me.LAB_S2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(109, 61)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(22, 19)
        Me.Label20.TabIndex = 25
        Me.Label20.Text = "v"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Egf_Coulomb
        '
        Me.Egf_Coulomb.Controls.Add(Me.LAB_KaHcoul)
        Me.Egf_Coulomb.Controls.Add(Me.BTN_AcceptCoulomb)
        Me.Egf_Coulomb.Controls.Add(Me.LAB_KaCoul)
        Me.Egf_Coulomb.Location = New System.Drawing.Point(174, 10)
        Me.Egf_Coulomb.Name = "Egf_Coulomb"
        Me.Egf_Coulomb.Size = New System.Drawing.Size(97, 124)
        Me.Egf_Coulomb.TabIndex = 13
        Me.Egf_Coulomb.TabStop = False
        Me.Egf_Coulomb.Text = "Coulomb"
        '
        'LAB_KaHcoul
        '
        Me.LAB_KaHcoul.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_KaHcoul.Location = New System.Drawing.Point(7, 54)
        Me.LAB_KaHcoul.Name = "LAB_KaHcoul"
        Me.LAB_KaHcoul.Size = New System.Drawing.Size(68, 19)
        Me.LAB_KaHcoul.TabIndex = 15
        Me.LAB_KaHcoul.Text = "Kph :"
        Me.LAB_KaHcoul.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_AcceptCoulomb
        '
        Me.BTN_AcceptCoulomb.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AcceptCoulomb.Id = "44670393-b6fe-4163-95da-d77523aa5129"
        Me.BTN_AcceptCoulomb.Location = New System.Drawing.Point(3, 82)
        Me.BTN_AcceptCoulomb.Name = "BTN_AcceptCoulomb"
        Me.BTN_AcceptCoulomb.Size = New System.Drawing.Size(91, 39)
        Me.BTN_AcceptCoulomb.TabIndex = 0
        Me.BTN_AcceptCoulomb.Text = "Accept Value of Kah"
        Me.BTN_AcceptCoulomb.WordWrap = True
        '
        'LAB_KaCoul
        '
        Me.LAB_KaCoul.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_KaCoul.Location = New System.Drawing.Point(6, 26)
        Me.LAB_KaCoul.Name = "LAB_KaCoul"
        Me.LAB_KaCoul.Size = New System.Drawing.Size(68, 19)
        Me.LAB_KaCoul.TabIndex = 14
        Me.LAB_KaCoul.Text = "Kp :"
        Me.LAB_KaCoul.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EfgGroupBox2
        '
        Me.EfgGroupBox2.Controls.Add(Me.BTN_AcceptRankine)
        Me.EfgGroupBox2.Controls.Add(Me.LAB_KaH_Rankine)
        Me.EfgGroupBox2.Controls.Add(Me.LAB_Ka_Rankine)
        Me.EfgGroupBox2.Location = New System.Drawing.Point(70, 10)
        Me.EfgGroupBox2.Name = "EfgGroupBox2"
        Me.EfgGroupBox2.Size = New System.Drawing.Size(101, 124)
        Me.EfgGroupBox2.TabIndex = 12
        Me.EfgGroupBox2.TabStop = False
        Me.EfgGroupBox2.Text = "Rankine"
        '
        'BTN_AcceptRankine
        '
        Me.BTN_AcceptRankine.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AcceptRankine.Id = "a147b458-8bdf-44d7-bcd8-23519dff0d13"
        Me.BTN_AcceptRankine.Location = New System.Drawing.Point(3, 82)
        Me.BTN_AcceptRankine.Name = "BTN_AcceptRankine"
        Me.BTN_AcceptRankine.Size = New System.Drawing.Size(95, 39)
        Me.BTN_AcceptRankine.TabIndex = 0
        Me.BTN_AcceptRankine.Text = "Accept Value of Kah"
        Me.BTN_AcceptRankine.WordWrap = True
        '
        'LAB_KaH_Rankine
        '
        Me.LAB_KaH_Rankine.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_KaH_Rankine.Location = New System.Drawing.Point(18, 54)
        Me.LAB_KaH_Rankine.Name = "LAB_KaH_Rankine"
        Me.LAB_KaH_Rankine.Size = New System.Drawing.Size(68, 19)
        Me.LAB_KaH_Rankine.TabIndex = 13
        Me.LAB_KaH_Rankine.Text = "Kph :"
        Me.LAB_KaH_Rankine.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Ka_Rankine
        '
        Me.LAB_Ka_Rankine.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_Ka_Rankine.Location = New System.Drawing.Point(18, 26)
        Me.LAB_Ka_Rankine.Name = "LAB_Ka_Rankine"
        Me.LAB_Ka_Rankine.Size = New System.Drawing.Size(68, 19)
        Me.LAB_Ka_Rankine.TabIndex = 12
        Me.LAB_Ka_Rankine.Text = "Kp :"
        Me.LAB_Ka_Rankine.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 19)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Ka :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 64)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 19)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Kah :"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 19)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "f ="
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_BbyFr
        '
        Me.LAB_BbyFr.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_BbyFr.Location = New System.Drawing.Point(54, 87)
        Me.LAB_BbyFr.Name = "LAB_BbyFr"
        Me.LAB_BbyFr.Size = New System.Drawing.Size(40, 15)
        Me.LAB_BbyFr.TabIndex = 9
        Me.LAB_BbyFr.Text = "0"
        Me.LAB_BbyFr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FR
        '
        Me.LAB_FR.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FR.Location = New System.Drawing.Point(55, 29)
        Me.LAB_FR.Name = "LAB_FR"
        Me.LAB_FR.Size = New System.Drawing.Size(40, 15)
        Me.LAB_FR.TabIndex = 4
        Me.LAB_FR.Text = "0"
        Me.LAB_FR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label5.Location = New System.Drawing.Point(5, 85)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(49, 19)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "b/f ="
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(94, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "o"
        '
        'LAB_DbyF
        '
        Me.LAB_DbyF.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_DbyF.Location = New System.Drawing.Point(55, 57)
        Me.LAB_DbyF.Name = "LAB_DbyF"
        Me.LAB_DbyF.Size = New System.Drawing.Size(40, 15)
        Me.LAB_DbyF.TabIndex = 7
        Me.LAB_DbyF.Text = "0"
        Me.LAB_DbyF.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 19)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "d/f ="
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'EfgGroupBox5_
        '
        Me.EfgGroupBox5_.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.EfgGroupBox5_.Controls.Add(Me.TXT_Az)
        Me.EfgGroupBox5_.Controls.Add(Me.TXT_d)
        Me.EfgGroupBox5_.Controls.Add(Me.TXT_aX)
        Me.EfgGroupBox5_.Controls.Add(Me.TXT_b)
        Me.EfgGroupBox5_.Controls.Add(Me.TXT_Fr)
        Me.EfgGroupBox5_.Controls.Add(Me.Label16)
        Me.EfgGroupBox5_.Controls.Add(Me.Label7)
        Me.EfgGroupBox5_.Controls.Add(Me.Label17)
        Me.EfgGroupBox5_.Controls.Add(Me.Label15)
        Me.EfgGroupBox5_.Controls.Add(Me.Label11)
        Me.EfgGroupBox5_.Controls.Add(Me.Label14)
        Me.EfgGroupBox5_.Controls.Add(Me.Label9)
        Me.EfgGroupBox5_.Controls.Add(Me.Label8)
        Me.EfgGroupBox5_.Controls.Add(Me.Label10)
        Me.EfgGroupBox5_.Controls.Add(Me.Label12)
        Me.EfgGroupBox5_.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox5_.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox5_.Location = New System.Drawing.Point(0, 0)
        Me.EfgGroupBox5_.Name = "EfgGroupBox5_"
        Me.EfgGroupBox5_.Size = New System.Drawing.Size(796, 58)
        Me.EfgGroupBox5_.TabIndex = 0
        Me.EfgGroupBox5_.TabStop = False
        Me.EfgGroupBox5_.Text = "Friction Angle, Wall Friction, and Slope Angle B"
        '
        'TXT_Az
        '
        Me.TXT_Az.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Az.Id = "022876ed-2de1-4ae5-8e3b-490c391b9f8b"
        Me.TXT_Az.Location = New System.Drawing.Point(490, 31)
        Me.TXT_Az.Name = "TXT_Az"
        Me.TXT_Az.Size = New System.Drawing.Size(50, 21)
        Me.TXT_Az.TabIndex = 28
        Me.TXT_Az.Text = "0"
        Me.TXT_Az.TextEditorWidth = 44
        '
        'TXT_d
        '
        Me.TXT_d.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_d.BannerTextStyle = System.Drawing.FontStyle.Regular
        Me.TXT_d.DecimalPlaces = 3
        Me.TXT_d.EditorImage = Nothing
        Me.TXT_d.Id = "50a3c61b-06ce-424d-8957-6031a0af20e8"
        Me.TXT_d.Location = New System.Drawing.Point(314, 28)
        Me.TXT_d.Name = "TXT_d"
        Me.TXT_d.Size = New System.Drawing.Size(75, 21)
        Me.TXT_d.TabIndex = 30
        '
        'TXT_aX
        '
        Me.TXT_aX.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_aX.Id = "b55af805-1fdc-4193-beb0-6e5d1c794c20"
        Me.TXT_aX.Location = New System.Drawing.Point(490, 9)
        Me.TXT_aX.Name = "TXT_aX"
        Me.TXT_aX.Size = New System.Drawing.Size(50, 21)
        Me.TXT_aX.TabIndex = 27
        Me.TXT_aX.Text = "0"
        Me.TXT_aX.TextEditorWidth = 44
        '
        'TXT_b
        '
        Me.TXT_b.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_b.BannerTextStyle = System.Drawing.FontStyle.Regular
        Me.TXT_b.DecimalPlaces = 3
        Me.TXT_b.EditorImage = Nothing
        Me.TXT_b.Id = "37a88617-5f2c-4c41-a099-116afe6fd483"
        Me.TXT_b.Location = New System.Drawing.Point(183, 28)
        Me.TXT_b.Minimum = New Decimal(New Integer() {45, 0, 0, -2147483648})
        Me.TXT_b.Name = "TXT_b"
        Me.TXT_b.Size = New System.Drawing.Size(75, 21)
        Me.TXT_b.TabIndex = 29
        '
        'TXT_Fr
        '
        Me.TXT_Fr.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Fr.BannerTextStyle = System.Drawing.FontStyle.Regular
        Me.TXT_Fr.DecimalPlaces = 3
        Me.TXT_Fr.EditorImage = Nothing
        Me.TXT_Fr.Id = "7528f64a-3a38-4f91-9127-855eebd1857a"
        Me.TXT_Fr.Location = New System.Drawing.Point(52, 28)
        Me.TXT_Fr.Name = "TXT_Fr"
        Me.TXT_Fr.Size = New System.Drawing.Size(75, 21)
        Me.TXT_Fr.TabIndex = 28
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(544, 34)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 19)
        Me.Label16.TabIndex = 26
        Me.Label16.Text = "g"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label7.Location = New System.Drawing.Point(6, 28)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(49, 19)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "f ="
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(441, 36)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(49, 19)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "az="
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(544, 11)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(49, 19)
        Me.Label15.TabIndex = 23
        Me.Label15.Text = "g"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(393, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(15, 17)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "o"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(441, 11)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(49, 19)
        Me.Label14.TabIndex = 21
        Me.Label14.Text = "ax="
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(262, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(15, 17)
        Me.Label9.TabIndex = 12
        Me.Label9.Text = "o"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(131, 25)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(15, 17)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "o"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label10.Location = New System.Drawing.Point(137, 28)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(49, 19)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "b ="
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Symbol", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label12.Location = New System.Drawing.Point(269, 27)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(49, 19)
        Me.Label12.TabIndex = 15
        Me.Label12.Text = "d ="
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CorrelationValuePicker1
        '
        Me.CorrelationValuePicker1.CurveSelectorVisible = True
        Me.CorrelationValuePicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CorrelationValuePicker1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CorrelationValuePicker1.GraphTitle = "Active Lateral Earth Pressure Coefficient Ka vs. Soil Friction Angle"
        Me.CorrelationValuePicker1.Location = New System.Drawing.Point(0, 0)
        Me.CorrelationValuePicker1.Margin = New System.Windows.Forms.Padding(0)
        Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(700, 400)
        Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
        Me.CorrelationValuePicker1.Size = New System.Drawing.Size(788, 400)
        Me.CorrelationValuePicker1.SymbolSize = 5
        Me.CorrelationValuePicker1.TabIndex = 1
        Me.CorrelationValuePicker1.titleReadOnly = True
        Me.CorrelationValuePicker1.XAxisTitle = "Soil Friction Angle (degrees)"
        Me.CorrelationValuePicker1.YAxisTitle = "Ka"
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(782, 393)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(788, 399)
        Me.PictureBox2.TabIndex = 1
        Me.PictureBox2.TabStop = False
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Id = "e35a693f-53a0-4d3c-87bd-de7ec7c33a25"
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(796, 425)
        Me.Panel2.TabIndex = 9
        Me.Panel2.Text = "Panel2"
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
        Me.TabControl1.Size = New System.Drawing.Size(796, 425)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CorrelationValuePicker1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(788, 399)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Select from Graph"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.PictureBox1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(788, 399)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "Active Coefficient Sketch"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.PictureBox2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(788, 399)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Equations"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_SelectKa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(796, 643)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FRM_SelectKa"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Selection of Active Lateral Earth Pressure Coefficient Ka"
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.EfgGroupBox1.ResumeLayout(False)
        Me.EfgGroupBox4.ResumeLayout(False)
        Me.EfgGroupBox3.ResumeLayout(False)
        Me.EfgGroupBox3.PerformLayout()
        Me.Egf_Coulomb.ResumeLayout(False)
        Me.EfgGroupBox2.ResumeLayout(False)
        Me.EfgGroupBox5_.ResumeLayout(False)
        Me.EfgGroupBox5_.PerformLayout()
        CType(Me.TXT_d, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TXT_b, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TXT_Fr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents LAB_KpH_Lancellotta As System.Windows.Forms.Label
    Friend WithEvents LAB_Kp_Lancellotta As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LAB_KaH_Rankine As System.Windows.Forms.Label
    Friend WithEvents LAB_Ka_Rankine As System.Windows.Forms.Label
    Friend WithEvents LAB_KaHcoul As System.Windows.Forms.Label
    Friend WithEvents LAB_KaCoul As System.Windows.Forms.Label
    Friend WithEvents LAB_BbyFr As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LAB_DbyF As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_FR As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CorrelationValuePicker1 As correlationControl.CorrelationValuePicker
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents LAB_S1 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents LAB_S2 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As Elegant.Ui.Panel
    Friend WithEvents EfgGroupBox5_ As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Fr As Elegant.Ui.NumericUpDown
    Friend WithEvents TXT_b As Elegant.Ui.NumericUpDown
    Friend WithEvents TXT_d As Elegant.Ui.NumericUpDown
    Friend WithEvents TXT_Az As Elegant.Ui.TextBox
    Friend WithEvents TXT_aX As Elegant.Ui.TextBox
    Friend WithEvents EfgGroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents EfgGroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Lancellotta As Elegant.Ui.Button
    Friend WithEvents Egf_Coulomb As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_AcceptCoulomb As Elegant.Ui.Button
    Friend WithEvents BTN_AcceptRankine As Elegant.Ui.Button
    Friend WithEvents TXT_sV As Elegant.Ui.TextBox
    Friend WithEvents TXT_c As Elegant.Ui.TextBox
    Friend WithEvents BTN_EXIT As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
