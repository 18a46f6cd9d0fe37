Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SoilStatistics
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SoilStatistics))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SoilsList = New System.Windows.Forms.ListBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TXT_LIMmU_Kz = New System.Windows.Forms.TextBox()
        Me.TXT_LIMmD_Kz = New System.Windows.Forms.TextBox()
        Me.TXT_STD_Kz = New System.Windows.Forms.TextBox()
        Me.CHK_Kz = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_LIMmU_Kx = New System.Windows.Forms.TextBox()
        Me.TXT_LIMmD_Kx = New System.Windows.Forms.TextBox()
        Me.TXT_STD_Kx = New System.Windows.Forms.TextBox()
        Me.CHK_Kx = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CHK_PerCent = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_PER = New System.Windows.Forms.Label()
        Me.TXT_LIMmU_Rur = New System.Windows.Forms.TextBox()
        Me.TXT_LIMmD_Rur = New System.Windows.Forms.TextBox()
        Me.TXT_STD_Rur = New System.Windows.Forms.TextBox()
        Me.CHK_Rur = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_LIMmU_mE = New System.Windows.Forms.TextBox()
        Me.TXT_LIMmD_mE = New System.Windows.Forms.TextBox()
        Me.TXT_STD_mE = New System.Windows.Forms.TextBox()
        Me.CHK_mE = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_LIMmU_K = New System.Windows.Forms.TextBox()
        Me.TXT_LIMmD_K = New System.Windows.Forms.TextBox()
        Me.TXT_STD_K = New System.Windows.Forms.TextBox()
        Me.CHK_K = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TXT_LIMmU_E = New System.Windows.Forms.TextBox()
        Me.TXT_LIMmD_E = New System.Windows.Forms.TextBox()
        Me.TXT_STD_E = New System.Windows.Forms.TextBox()
        Me.CHK_E = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_LIMmU_Su = New System.Windows.Forms.TextBox()
        Me.TXT_LIMmD_Su = New System.Windows.Forms.TextBox()
        Me.TXT_STD_Su = New System.Windows.Forms.TextBox()
        Me.CHK_Su = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_LIMmU_c = New System.Windows.Forms.TextBox()
        Me.TXT_LIMmD_c = New System.Windows.Forms.TextBox()
        Me.TXT_STD_c = New System.Windows.Forms.TextBox()
        Me.CHK_c = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_LIMmU_fr = New System.Windows.Forms.TextBox()
        Me.TXT_LIMmD_fr = New System.Windows.Forms.TextBox()
        Me.TXT_STD_fr = New System.Windows.Forms.TextBox()
        Me.CHK_Fr = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button1 = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CBX_Distribution = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.CBX_DIST_FR = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CBX_DIST_c = New System.Windows.Forms.ComboBox()
        Me.CBX_DIST_SU = New System.Windows.Forms.ComboBox()
        Me.CBX_DIST_E = New System.Windows.Forms.ComboBox()
        Me.CBX_DIST_K = New System.Windows.Forms.ComboBox()
        Me.CBX_DIST_Kx = New System.Windows.Forms.ComboBox()
        Me.CBX_DIST_Kz = New System.Windows.Forms.ComboBox()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Soil Type"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'SoilsList
        '
        Me.SoilsList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SoilsList.Location = New System.Drawing.Point(0, 16)
        Me.SoilsList.Name = "SoilsList"
        Me.SoilsList.Size = New System.Drawing.Size(86, 330)
        Me.SoilsList.TabIndex = 6
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(86, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(575, 346)
        Me.TabControl1.TabIndex = 8
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.CBX_DIST_Kz)
        Me.TabPage1.Controls.Add(Me.CBX_DIST_Kx)
        Me.TabPage1.Controls.Add(Me.CBX_DIST_K)
        Me.TabPage1.Controls.Add(Me.CBX_DIST_E)
        Me.TabPage1.Controls.Add(Me.CBX_DIST_SU)
        Me.TabPage1.Controls.Add(Me.CBX_DIST_c)
        Me.TabPage1.Controls.Add(Me.Label19)
        Me.TabPage1.Controls.Add(Me.CBX_DIST_FR)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.CBX_Distribution)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmU_Kz)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmD_Kz)
        Me.TabPage1.Controls.Add(Me.TXT_STD_Kz)
        Me.TabPage1.Controls.Add(Me.CHK_Kz)
        Me.TabPage1.Controls.Add(Me.Label17)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmU_Kx)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmD_Kx)
        Me.TabPage1.Controls.Add(Me.TXT_STD_Kx)
        Me.TabPage1.Controls.Add(Me.CHK_Kx)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.CHK_PerCent)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.LAB_PER)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmU_Rur)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmD_Rur)
        Me.TabPage1.Controls.Add(Me.TXT_STD_Rur)
        Me.TabPage1.Controls.Add(Me.CHK_Rur)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmU_mE)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmD_mE)
        Me.TabPage1.Controls.Add(Me.TXT_STD_mE)
        Me.TabPage1.Controls.Add(Me.CHK_mE)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmU_K)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmD_K)
        Me.TabPage1.Controls.Add(Me.TXT_STD_K)
        Me.TabPage1.Controls.Add(Me.CHK_K)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmU_E)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmD_E)
        Me.TabPage1.Controls.Add(Me.TXT_STD_E)
        Me.TabPage1.Controls.Add(Me.CHK_E)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmU_Su)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmD_Su)
        Me.TabPage1.Controls.Add(Me.TXT_STD_Su)
        Me.TabPage1.Controls.Add(Me.CHK_Su)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmU_c)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmD_c)
        Me.TabPage1.Controls.Add(Me.TXT_STD_c)
        Me.TabPage1.Controls.Add(Me.CHK_c)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmU_fr)
        Me.TabPage1.Controls.Add(Me.TXT_LIMmD_fr)
        Me.TabPage1.Controls.Add(Me.TXT_STD_fr)
        Me.TabPage1.Controls.Add(Me.CHK_Fr)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(567, 320)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. Parameters"
        '
        'TXT_LIMmU_Kz
        '
        Me.TXT_LIMmU_Kz.Enabled = False
        Me.TXT_LIMmU_Kz.Location = New System.Drawing.Point(275, 259)
        Me.TXT_LIMmU_Kz.Name = "TXT_LIMmU_Kz"
        Me.TXT_LIMmU_Kz.Size = New System.Drawing.Size(46, 20)
        Me.TXT_LIMmU_Kz.TabIndex = 52
        '
        'TXT_LIMmD_Kz
        '
        Me.TXT_LIMmD_Kz.Enabled = False
        Me.TXT_LIMmD_Kz.Location = New System.Drawing.Point(215, 259)
        Me.TXT_LIMmD_Kz.Name = "TXT_LIMmD_Kz"
        Me.TXT_LIMmD_Kz.Size = New System.Drawing.Size(48, 20)
        Me.TXT_LIMmD_Kz.TabIndex = 51
        '
        'TXT_STD_Kz
        '
        Me.TXT_STD_Kz.Enabled = False
        Me.TXT_STD_Kz.Location = New System.Drawing.Point(163, 259)
        Me.TXT_STD_Kz.Name = "TXT_STD_Kz"
        Me.TXT_STD_Kz.Size = New System.Drawing.Size(44, 20)
        Me.TXT_STD_Kz.TabIndex = 50
        '
        'CHK_Kz
        '
        Me.CHK_Kz.AutoSize = True
        Me.CHK_Kz.Location = New System.Drawing.Point(115, 261)
        Me.CHK_Kz.Name = "CHK_Kz"
        Me.CHK_Kz.Size = New System.Drawing.Size(45, 17)
        Me.CHK_Kz.TabIndex = 49
        Me.CHK_Kz.Text = "Use"
        Me.CHK_Kz.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(7, 259)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(103, 16)
        Me.Label17.TabIndex = 48
        Me.Label17.Text = "Vert. permeability Kz"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_LIMmU_Kx
        '
        Me.TXT_LIMmU_Kx.Enabled = False
        Me.TXT_LIMmU_Kx.Location = New System.Drawing.Point(274, 237)
        Me.TXT_LIMmU_Kx.Name = "TXT_LIMmU_Kx"
        Me.TXT_LIMmU_Kx.Size = New System.Drawing.Size(46, 20)
        Me.TXT_LIMmU_Kx.TabIndex = 47
        '
        'TXT_LIMmD_Kx
        '
        Me.TXT_LIMmD_Kx.Enabled = False
        Me.TXT_LIMmD_Kx.Location = New System.Drawing.Point(214, 237)
        Me.TXT_LIMmD_Kx.Name = "TXT_LIMmD_Kx"
        Me.TXT_LIMmD_Kx.Size = New System.Drawing.Size(48, 20)
        Me.TXT_LIMmD_Kx.TabIndex = 46
        '
        'TXT_STD_Kx
        '
        Me.TXT_STD_Kx.Enabled = False
        Me.TXT_STD_Kx.Location = New System.Drawing.Point(162, 237)
        Me.TXT_STD_Kx.Name = "TXT_STD_Kx"
        Me.TXT_STD_Kx.Size = New System.Drawing.Size(44, 20)
        Me.TXT_STD_Kx.TabIndex = 45
        '
        'CHK_Kx
        '
        Me.CHK_Kx.AutoSize = True
        Me.CHK_Kx.Location = New System.Drawing.Point(114, 239)
        Me.CHK_Kx.Name = "CHK_Kx"
        Me.CHK_Kx.Size = New System.Drawing.Size(45, 17)
        Me.CHK_Kx.TabIndex = 44
        Me.CHK_Kx.Text = "Use"
        Me.CHK_Kx.UseVisualStyleBackColor = True
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(6, 237)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(103, 16)
        Me.Label16.TabIndex = 43
        Me.Label16.Text = "Hor. permeability Kx"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'CHK_PerCent
        '
        Me.CHK_PerCent.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_PerCent.Location = New System.Drawing.Point(3, 282)
        Me.CHK_PerCent.Name = "CHK_PerCent"
        Me.CHK_PerCent.Size = New System.Drawing.Size(561, 35)
        Me.CHK_PerCent.TabIndex = 42
        Me.CHK_PerCent.Text = "Use Percentage Modelling (Standard Deviation STD is described by percentage of ori" & _
            "ginal value)"
        Me.CHK_PerCent.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label4.Location = New System.Drawing.Point(160, 40)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 22)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "STD"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'LAB_PER
        '
        Me.LAB_PER.Location = New System.Drawing.Point(165, 61)
        Me.LAB_PER.Name = "LAB_PER"
        Me.LAB_PER.Size = New System.Drawing.Size(39, 15)
        Me.LAB_PER.TabIndex = 41
        Me.LAB_PER.Text = "(%)"
        Me.LAB_PER.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TXT_LIMmU_Rur
        '
        Me.TXT_LIMmU_Rur.Enabled = False
        Me.TXT_LIMmU_Rur.Location = New System.Drawing.Point(274, 210)
        Me.TXT_LIMmU_Rur.Name = "TXT_LIMmU_Rur"
        Me.TXT_LIMmU_Rur.Size = New System.Drawing.Size(46, 20)
        Me.TXT_LIMmU_Rur.TabIndex = 40
        '
        'TXT_LIMmD_Rur
        '
        Me.TXT_LIMmD_Rur.Enabled = False
        Me.TXT_LIMmD_Rur.Location = New System.Drawing.Point(214, 210)
        Me.TXT_LIMmD_Rur.Name = "TXT_LIMmD_Rur"
        Me.TXT_LIMmD_Rur.Size = New System.Drawing.Size(48, 20)
        Me.TXT_LIMmD_Rur.TabIndex = 39
        '
        'TXT_STD_Rur
        '
        Me.TXT_STD_Rur.Enabled = False
        Me.TXT_STD_Rur.Location = New System.Drawing.Point(162, 211)
        Me.TXT_STD_Rur.Name = "TXT_STD_Rur"
        Me.TXT_STD_Rur.Size = New System.Drawing.Size(44, 20)
        Me.TXT_STD_Rur.TabIndex = 38
        '
        'CHK_Rur
        '
        Me.CHK_Rur.AutoSize = True
        Me.CHK_Rur.Location = New System.Drawing.Point(114, 213)
        Me.CHK_Rur.Name = "CHK_Rur"
        Me.CHK_Rur.Size = New System.Drawing.Size(45, 17)
        Me.CHK_Rur.TabIndex = 37
        Me.CHK_Rur.Text = "Use"
        Me.CHK_Rur.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(19, 212)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(90, 16)
        Me.Label14.TabIndex = 36
        Me.Label14.Text = "Ratio Eur/Eload"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_LIMmU_mE
        '
        Me.TXT_LIMmU_mE.Enabled = False
        Me.TXT_LIMmU_mE.Location = New System.Drawing.Point(274, 189)
        Me.TXT_LIMmU_mE.Name = "TXT_LIMmU_mE"
        Me.TXT_LIMmU_mE.Size = New System.Drawing.Size(46, 20)
        Me.TXT_LIMmU_mE.TabIndex = 35
        '
        'TXT_LIMmD_mE
        '
        Me.TXT_LIMmD_mE.Enabled = False
        Me.TXT_LIMmD_mE.Location = New System.Drawing.Point(214, 189)
        Me.TXT_LIMmD_mE.Name = "TXT_LIMmD_mE"
        Me.TXT_LIMmD_mE.Size = New System.Drawing.Size(48, 20)
        Me.TXT_LIMmD_mE.TabIndex = 34
        '
        'TXT_STD_mE
        '
        Me.TXT_STD_mE.Enabled = False
        Me.TXT_STD_mE.Location = New System.Drawing.Point(162, 190)
        Me.TXT_STD_mE.Name = "TXT_STD_mE"
        Me.TXT_STD_mE.Size = New System.Drawing.Size(44, 20)
        Me.TXT_STD_mE.TabIndex = 33
        '
        'CHK_mE
        '
        Me.CHK_mE.AutoSize = True
        Me.CHK_mE.Location = New System.Drawing.Point(114, 191)
        Me.CHK_mE.Name = "CHK_mE"
        Me.CHK_mE.Size = New System.Drawing.Size(45, 17)
        Me.CHK_mE.TabIndex = 32
        Me.CHK_mE.Text = "Use"
        Me.CHK_mE.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(19, 190)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(90, 16)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "Exponent exp"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_LIMmU_K
        '
        Me.TXT_LIMmU_K.Enabled = False
        Me.TXT_LIMmU_K.Location = New System.Drawing.Point(274, 168)
        Me.TXT_LIMmU_K.Name = "TXT_LIMmU_K"
        Me.TXT_LIMmU_K.Size = New System.Drawing.Size(46, 20)
        Me.TXT_LIMmU_K.TabIndex = 30
        '
        'TXT_LIMmD_K
        '
        Me.TXT_LIMmD_K.Enabled = False
        Me.TXT_LIMmD_K.Location = New System.Drawing.Point(214, 168)
        Me.TXT_LIMmD_K.Name = "TXT_LIMmD_K"
        Me.TXT_LIMmD_K.Size = New System.Drawing.Size(48, 20)
        Me.TXT_LIMmD_K.TabIndex = 29
        '
        'TXT_STD_K
        '
        Me.TXT_STD_K.Enabled = False
        Me.TXT_STD_K.Location = New System.Drawing.Point(162, 169)
        Me.TXT_STD_K.Name = "TXT_STD_K"
        Me.TXT_STD_K.Size = New System.Drawing.Size(44, 20)
        Me.TXT_STD_K.TabIndex = 28
        '
        'CHK_K
        '
        Me.CHK_K.AutoSize = True
        Me.CHK_K.Location = New System.Drawing.Point(114, 170)
        Me.CHK_K.Name = "CHK_K"
        Me.CHK_K.Size = New System.Drawing.Size(45, 17)
        Me.CHK_K.TabIndex = 27
        Me.CHK_K.Text = "Use"
        Me.CHK_K.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(6, 169)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(103, 16)
        Me.Label12.TabIndex = 26
        Me.Label12.Text = "Subgrade Mod. K"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_LIMmU_E
        '
        Me.TXT_LIMmU_E.Enabled = False
        Me.TXT_LIMmU_E.Location = New System.Drawing.Point(274, 146)
        Me.TXT_LIMmU_E.Name = "TXT_LIMmU_E"
        Me.TXT_LIMmU_E.Size = New System.Drawing.Size(46, 20)
        Me.TXT_LIMmU_E.TabIndex = 25
        '
        'TXT_LIMmD_E
        '
        Me.TXT_LIMmD_E.Enabled = False
        Me.TXT_LIMmD_E.Location = New System.Drawing.Point(214, 146)
        Me.TXT_LIMmD_E.Name = "TXT_LIMmD_E"
        Me.TXT_LIMmD_E.Size = New System.Drawing.Size(48, 20)
        Me.TXT_LIMmD_E.TabIndex = 24
        '
        'TXT_STD_E
        '
        Me.TXT_STD_E.Enabled = False
        Me.TXT_STD_E.Location = New System.Drawing.Point(162, 147)
        Me.TXT_STD_E.Name = "TXT_STD_E"
        Me.TXT_STD_E.Size = New System.Drawing.Size(44, 20)
        Me.TXT_STD_E.TabIndex = 23
        '
        'CHK_E
        '
        Me.CHK_E.AutoSize = True
        Me.CHK_E.Location = New System.Drawing.Point(114, 151)
        Me.CHK_E.Name = "CHK_E"
        Me.CHK_E.Size = New System.Drawing.Size(45, 17)
        Me.CHK_E.TabIndex = 22
        Me.CHK_E.Text = "Use"
        Me.CHK_E.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(19, 150)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(90, 16)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Modulus E"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_LIMmU_Su
        '
        Me.TXT_LIMmU_Su.Enabled = False
        Me.TXT_LIMmU_Su.Location = New System.Drawing.Point(273, 122)
        Me.TXT_LIMmU_Su.Name = "TXT_LIMmU_Su"
        Me.TXT_LIMmU_Su.Size = New System.Drawing.Size(46, 20)
        Me.TXT_LIMmU_Su.TabIndex = 20
        '
        'TXT_LIMmD_Su
        '
        Me.TXT_LIMmD_Su.Enabled = False
        Me.TXT_LIMmD_Su.Location = New System.Drawing.Point(213, 122)
        Me.TXT_LIMmD_Su.Name = "TXT_LIMmD_Su"
        Me.TXT_LIMmD_Su.Size = New System.Drawing.Size(48, 20)
        Me.TXT_LIMmD_Su.TabIndex = 19
        '
        'TXT_STD_Su
        '
        Me.TXT_STD_Su.Enabled = False
        Me.TXT_STD_Su.Location = New System.Drawing.Point(161, 123)
        Me.TXT_STD_Su.Name = "TXT_STD_Su"
        Me.TXT_STD_Su.Size = New System.Drawing.Size(44, 20)
        Me.TXT_STD_Su.TabIndex = 18
        '
        'CHK_Su
        '
        Me.CHK_Su.AutoSize = True
        Me.CHK_Su.Location = New System.Drawing.Point(113, 127)
        Me.CHK_Su.Name = "CHK_Su"
        Me.CHK_Su.Size = New System.Drawing.Size(45, 17)
        Me.CHK_Su.TabIndex = 17
        Me.CHK_Su.Text = "Use"
        Me.CHK_Su.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(3, 126)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 16)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Undr. Strength Su"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_LIMmU_c
        '
        Me.TXT_LIMmU_c.Enabled = False
        Me.TXT_LIMmU_c.Location = New System.Drawing.Point(273, 99)
        Me.TXT_LIMmU_c.Name = "TXT_LIMmU_c"
        Me.TXT_LIMmU_c.Size = New System.Drawing.Size(46, 20)
        Me.TXT_LIMmU_c.TabIndex = 15
        '
        'TXT_LIMmD_c
        '
        Me.TXT_LIMmD_c.Enabled = False
        Me.TXT_LIMmD_c.Location = New System.Drawing.Point(213, 99)
        Me.TXT_LIMmD_c.Name = "TXT_LIMmD_c"
        Me.TXT_LIMmD_c.Size = New System.Drawing.Size(48, 20)
        Me.TXT_LIMmD_c.TabIndex = 14
        '
        'TXT_STD_c
        '
        Me.TXT_STD_c.Enabled = False
        Me.TXT_STD_c.Location = New System.Drawing.Point(161, 100)
        Me.TXT_STD_c.Name = "TXT_STD_c"
        Me.TXT_STD_c.Size = New System.Drawing.Size(44, 20)
        Me.TXT_STD_c.TabIndex = 13
        '
        'CHK_c
        '
        Me.CHK_c.AutoSize = True
        Me.CHK_c.Location = New System.Drawing.Point(113, 104)
        Me.CHK_c.Name = "CHK_c"
        Me.CHK_c.Size = New System.Drawing.Size(45, 17)
        Me.CHK_c.TabIndex = 12
        Me.CHK_c.Text = "Use"
        Me.CHK_c.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(19, 103)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 16)
        Me.Label9.TabIndex = 11
        Me.Label9.Text = "eff. Cohesion c'"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TXT_LIMmU_fr
        '
        Me.TXT_LIMmU_fr.Enabled = False
        Me.TXT_LIMmU_fr.Location = New System.Drawing.Point(273, 77)
        Me.TXT_LIMmU_fr.Name = "TXT_LIMmU_fr"
        Me.TXT_LIMmU_fr.Size = New System.Drawing.Size(46, 20)
        Me.TXT_LIMmU_fr.TabIndex = 10
        '
        'TXT_LIMmD_fr
        '
        Me.TXT_LIMmD_fr.Enabled = False
        Me.TXT_LIMmD_fr.Location = New System.Drawing.Point(213, 77)
        Me.TXT_LIMmD_fr.Name = "TXT_LIMmD_fr"
        Me.TXT_LIMmD_fr.Size = New System.Drawing.Size(48, 20)
        Me.TXT_LIMmD_fr.TabIndex = 9
        '
        'TXT_STD_fr
        '
        Me.TXT_STD_fr.Enabled = False
        Me.TXT_STD_fr.Location = New System.Drawing.Point(161, 78)
        Me.TXT_STD_fr.Name = "TXT_STD_fr"
        Me.TXT_STD_fr.Size = New System.Drawing.Size(44, 20)
        Me.TXT_STD_fr.TabIndex = 8
        '
        'CHK_Fr
        '
        Me.CHK_Fr.AutoSize = True
        Me.CHK_Fr.Location = New System.Drawing.Point(113, 82)
        Me.CHK_Fr.Name = "CHK_Fr"
        Me.CHK_Fr.Size = New System.Drawing.Size(45, 17)
        Me.CHK_Fr.TabIndex = 7
        Me.CHK_Fr.Text = "Use"
        Me.CHK_Fr.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(48, 81)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(60, 16)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "Friction fr"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label7.Location = New System.Drawing.Point(207, 29)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(116, 20)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Limit Value Mult."
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label6.Location = New System.Drawing.Point(267, 42)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 33)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Upper m X STD"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label5.Location = New System.Drawing.Point(205, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 33)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Lower m X STD"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label3.Location = New System.Drawing.Point(109, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 22)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "Use"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label2.Location = New System.Drawing.Point(9, 53)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 22)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Parameter"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(368, 310)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2. Notes"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(7, 7)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(325, 170)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = resources.GetString("Label15.Text")
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Button1)
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 346)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(661, 34)
        Me.Panel3.TabIndex = 86
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button1.Id = "d83336cd-6354-4d18-8646-7bcc8e71dcf5"
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(210, 34)
        Me.Button1.TabIndex = 72
        Me.Button1.Text = "Apply same parameter settings to all soil types"
        Me.Button1.WordWrap = True
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "3f7d0412-0bac-490d-85ca-b97683ac9888"
        Me.BTNOk.Location = New System.Drawing.Point(492, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(567, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "149cb07d-6f50-4a5b-aff7-a4fc36c6d7da"
        Me.BTNCancel.Location = New System.Drawing.Point(586, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.SoilsList)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(86, 346)
        Me.Panel1.TabIndex = 87
        '
        'CBX_Distribution
        '
        Me.CBX_Distribution.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Distribution.FormattingEnabled = True
        Me.CBX_Distribution.Items.AddRange(New Object() {"Normal distribution (with truncation)", "Log normal distribution", "Beta distribution"})
        Me.CBX_Distribution.Location = New System.Drawing.Point(161, 6)
        Me.CBX_Distribution.Name = "CBX_Distribution"
        Me.CBX_Distribution.Size = New System.Drawing.Size(217, 21)
        Me.CBX_Distribution.TabIndex = 53
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label18.Location = New System.Drawing.Point(9, 6)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(151, 22)
        Me.Label18.TabIndex = 54
        Me.Label18.Text = "Distribution approach"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DIST_FR
        '
        Me.CBX_DIST_FR.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DIST_FR.FormattingEnabled = True
        Me.CBX_DIST_FR.Items.AddRange(New Object() {"Default distribution approach", "Normal distribution (with truncation)", "Log normal distribution", "Beta distribution"})
        Me.CBX_DIST_FR.Location = New System.Drawing.Point(325, 76)
        Me.CBX_DIST_FR.Name = "CBX_DIST_FR"
        Me.CBX_DIST_FR.Size = New System.Drawing.Size(217, 21)
        Me.CBX_DIST_FR.TabIndex = 55
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label19.Location = New System.Drawing.Point(329, 50)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(213, 22)
        Me.Label19.TabIndex = 56
        Me.Label19.Text = "User defined distribution approach"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'CBX_DIST_c
        '
        Me.CBX_DIST_c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DIST_c.FormattingEnabled = True
        Me.CBX_DIST_c.Items.AddRange(New Object() {"Default distribution approach", "Normal distribution (with truncation)", "Log normal distribution", "Beta distribution"})
        Me.CBX_DIST_c.Location = New System.Drawing.Point(325, 99)
        Me.CBX_DIST_c.Name = "CBX_DIST_c"
        Me.CBX_DIST_c.Size = New System.Drawing.Size(217, 21)
        Me.CBX_DIST_c.TabIndex = 57
        '
        'CBX_DIST_SU
        '
        Me.CBX_DIST_SU.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DIST_SU.FormattingEnabled = True
        Me.CBX_DIST_SU.Items.AddRange(New Object() {"Default distribution approach", "Normal distribution (with truncation)", "Log normal distribution", "Beta distribution"})
        Me.CBX_DIST_SU.Location = New System.Drawing.Point(325, 122)
        Me.CBX_DIST_SU.Name = "CBX_DIST_SU"
        Me.CBX_DIST_SU.Size = New System.Drawing.Size(217, 21)
        Me.CBX_DIST_SU.TabIndex = 58
        '
        'CBX_DIST_E
        '
        Me.CBX_DIST_E.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DIST_E.FormattingEnabled = True
        Me.CBX_DIST_E.Items.AddRange(New Object() {"Default distribution approach", "Normal distribution (with truncation)", "Log normal distribution", "Beta distribution"})
        Me.CBX_DIST_E.Location = New System.Drawing.Point(325, 145)
        Me.CBX_DIST_E.Name = "CBX_DIST_E"
        Me.CBX_DIST_E.Size = New System.Drawing.Size(217, 21)
        Me.CBX_DIST_E.TabIndex = 59
        '
        'CBX_DIST_K
        '
        Me.CBX_DIST_K.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DIST_K.FormattingEnabled = True
        Me.CBX_DIST_K.Items.AddRange(New Object() {"Default distribution approach", "Normal distribution (with truncation)", "Log normal distribution", "Beta distribution"})
        Me.CBX_DIST_K.Location = New System.Drawing.Point(325, 168)
        Me.CBX_DIST_K.Name = "CBX_DIST_K"
        Me.CBX_DIST_K.Size = New System.Drawing.Size(217, 21)
        Me.CBX_DIST_K.TabIndex = 60
        '
        'CBX_DIST_Kx
        '
        Me.CBX_DIST_Kx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DIST_Kx.FormattingEnabled = True
        Me.CBX_DIST_Kx.Items.AddRange(New Object() {"Default distribution approach", "Normal distribution (with truncation)", "Log normal distribution", "Beta distribution"})
        Me.CBX_DIST_Kx.Location = New System.Drawing.Point(326, 237)
        Me.CBX_DIST_Kx.Name = "CBX_DIST_Kx"
        Me.CBX_DIST_Kx.Size = New System.Drawing.Size(217, 21)
        Me.CBX_DIST_Kx.TabIndex = 61
        '
        'CBX_DIST_Kz
        '
        Me.CBX_DIST_Kz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DIST_Kz.FormattingEnabled = True
        Me.CBX_DIST_Kz.Items.AddRange(New Object() {"Default distribution approach", "Normal distribution (with truncation)", "Log normal distribution", "Beta distribution"})
        Me.CBX_DIST_Kz.Location = New System.Drawing.Point(325, 259)
        Me.CBX_DIST_Kz.Name = "CBX_DIST_Kz"
        Me.CBX_DIST_Kz.Size = New System.Drawing.Size(217, 21)
        Me.CBX_DIST_Kz.TabIndex = 62
        '
        'FRM_SoilStatistics
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(661, 380)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SoilStatistics"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Statistical Parameters and Modelling for Soils"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SoilsList As System.Windows.Forms.ListBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_LIMmU_fr As System.Windows.Forms.TextBox
    Friend WithEvents TXT_LIMmD_fr As System.Windows.Forms.TextBox
    Friend WithEvents TXT_STD_fr As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Fr As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_LIMmU_Su As System.Windows.Forms.TextBox
    Friend WithEvents TXT_LIMmD_Su As System.Windows.Forms.TextBox
    Friend WithEvents TXT_STD_Su As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Su As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_LIMmU_c As System.Windows.Forms.TextBox
    Friend WithEvents TXT_LIMmD_c As System.Windows.Forms.TextBox
    Friend WithEvents TXT_STD_c As System.Windows.Forms.TextBox
    Friend WithEvents CHK_c As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TXT_LIMmU_K As System.Windows.Forms.TextBox
    Friend WithEvents TXT_LIMmD_K As System.Windows.Forms.TextBox
    Friend WithEvents TXT_STD_K As System.Windows.Forms.TextBox
    Friend WithEvents CHK_K As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_LIMmU_E As System.Windows.Forms.TextBox
    Friend WithEvents TXT_LIMmD_E As System.Windows.Forms.TextBox
    Friend WithEvents TXT_STD_E As System.Windows.Forms.TextBox
    Friend WithEvents CHK_E As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_LIMmU_mE As System.Windows.Forms.TextBox
    Friend WithEvents TXT_LIMmD_mE As System.Windows.Forms.TextBox
    Friend WithEvents TXT_STD_mE As System.Windows.Forms.TextBox
    Friend WithEvents CHK_mE As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_LIMmU_Rur As System.Windows.Forms.TextBox
    Friend WithEvents TXT_LIMmD_Rur As System.Windows.Forms.TextBox
    Friend WithEvents TXT_STD_Rur As System.Windows.Forms.TextBox
    Friend WithEvents CHK_Rur As System.Windows.Forms.CheckBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CHK_PerCent As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_PER As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Private WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents TXT_LIMmU_Kx As TextBox
    Friend WithEvents TXT_LIMmD_Kx As TextBox
    Friend WithEvents TXT_STD_Kx As TextBox
    Friend WithEvents CHK_Kx As CheckBox
    Friend WithEvents Label16 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents TXT_LIMmU_Kz As TextBox
    Friend WithEvents TXT_LIMmD_Kz As TextBox
    Friend WithEvents TXT_STD_Kz As TextBox
    Friend WithEvents CHK_Kz As CheckBox
    Friend WithEvents Label17 As Label
    Friend WithEvents CBX_Distribution As ComboBox
    Friend WithEvents Label18 As Label
    Friend WithEvents CBX_DIST_c As ComboBox
    Friend WithEvents Label19 As Label
    Friend WithEvents CBX_DIST_FR As ComboBox
    Friend WithEvents CBX_DIST_E As ComboBox
    Friend WithEvents CBX_DIST_SU As ComboBox
    Friend WithEvents CBX_DIST_Kx As ComboBox
    Friend WithEvents CBX_DIST_K As ComboBox
    Friend WithEvents CBX_DIST_Kz As ComboBox
End Class
End Namespace
