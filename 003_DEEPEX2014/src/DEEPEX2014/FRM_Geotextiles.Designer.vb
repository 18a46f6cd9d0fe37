Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Geotextiles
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GRB_Properties = New System.Windows.Forms.GroupBox()
        Me.LAB_J = New System.Windows.Forms.Label()
        Me.TXT_J = New System.Windows.Forms.TextBox()
        Me.Label5 = New Elegant.Ui.Label()
        Me.LAB_TTS = New System.Windows.Forms.Label()
        Me.LAB_Creep = New System.Windows.Forms.Label()
        Me.LAB_LTS = New System.Windows.Forms.Label()
        Me.Txt_TTS = New System.Windows.Forms.TextBox()
        Me.Txt_LTS = New System.Windows.Forms.TextBox()
        Me.Label4 = New Elegant.Ui.Label()
        Me.Label3 = New Elegant.Ui.Label()
        Me.LAB_carbon = New System.Windows.Forms.Label()
        Me.Txt_creep = New System.Windows.Forms.TextBox()
        Me.Label2 = New Elegant.Ui.Label()
        Me.Txt_Strain = New System.Windows.Forms.TextBox()
        Me.Label1 = New Elegant.Ui.Label()
        Me.Txt_Polymer = New System.Windows.Forms.TextBox()
        Me.Lbl_Polymer = New Elegant.Ui.Label()
        Me.LAB_Uweight = New System.Windows.Forms.Label()
        Me.Txt_Uweight = New System.Windows.Forms.TextBox()
        Me.Lbl_Uweight = New Elegant.Ui.Label()
        Me.LAB_LW = New System.Windows.Forms.Label()
        Me.LAB_LL = New System.Windows.Forms.Label()
        Me.Txt_LW = New System.Windows.Forms.TextBox()
        Me.Txt_LL = New System.Windows.Forms.TextBox()
        Me.Lbl_Sh = New Elegant.Ui.Label()
        Me.Lbl_LL = New Elegant.Ui.Label()
        Me.GRB_Name = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_Import = New Elegant.Ui.Button()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.LST_Geosynthetics = New System.Windows.Forms.ListBox()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GRB_Properties.SuspendLayout()
        Me.GRB_Name.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.TabControl1)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Location = New System.Drawing.Point(0, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(471, 370)
        Me.Panel1.TabIndex = 53
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(125, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(346, 370)
        Me.TabControl1.TabIndex = 3
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GRB_Properties)
        Me.TabPage1.Controls.Add(Me.GRB_Name)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(338, 344)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. General"
        '
        'GRB_Properties
        '
        Me.GRB_Properties.Controls.Add(Me.LAB_J)
        Me.GRB_Properties.Controls.Add(Me.TXT_J)
        Me.GRB_Properties.Controls.Add(Me.Label5)
        Me.GRB_Properties.Controls.Add(Me.LAB_TTS)
        Me.GRB_Properties.Controls.Add(Me.LAB_Creep)
        Me.GRB_Properties.Controls.Add(Me.LAB_LTS)
        Me.GRB_Properties.Controls.Add(Me.Txt_TTS)
        Me.GRB_Properties.Controls.Add(Me.Txt_LTS)
        Me.GRB_Properties.Controls.Add(Me.Label4)
        Me.GRB_Properties.Controls.Add(Me.Label3)
        Me.GRB_Properties.Controls.Add(Me.LAB_carbon)
        Me.GRB_Properties.Controls.Add(Me.Txt_creep)
        Me.GRB_Properties.Controls.Add(Me.Label2)
        Me.GRB_Properties.Controls.Add(Me.Txt_Strain)
        Me.GRB_Properties.Controls.Add(Me.Label1)
        Me.GRB_Properties.Controls.Add(Me.Txt_Polymer)
        Me.GRB_Properties.Controls.Add(Me.Lbl_Polymer)
        Me.GRB_Properties.Controls.Add(Me.LAB_Uweight)
        Me.GRB_Properties.Controls.Add(Me.Txt_Uweight)
        Me.GRB_Properties.Controls.Add(Me.Lbl_Uweight)
        Me.GRB_Properties.Controls.Add(Me.LAB_LW)
        Me.GRB_Properties.Controls.Add(Me.LAB_LL)
        Me.GRB_Properties.Controls.Add(Me.Txt_LW)
        Me.GRB_Properties.Controls.Add(Me.Txt_LL)
        Me.GRB_Properties.Controls.Add(Me.Lbl_Sh)
        Me.GRB_Properties.Controls.Add(Me.Lbl_LL)
        Me.GRB_Properties.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Properties.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Properties.Location = New System.Drawing.Point(3, 48)
        Me.GRB_Properties.Name = "GRB_Properties"
        Me.GRB_Properties.Size = New System.Drawing.Size(332, 292)
        Me.GRB_Properties.TabIndex = 59
        Me.GRB_Properties.TabStop = False
        Me.GRB_Properties.Text = "2. Properties"
        '
        'LAB_J
        '
        Me.LAB_J.Location = New System.Drawing.Point(195, 258)
        Me.LAB_J.Name = "LAB_J"
        Me.LAB_J.Size = New System.Drawing.Size(24, 16)
        Me.LAB_J.TabIndex = 105
        Me.LAB_J.Text = "in"
        '
        'TXT_J
        '
        Me.TXT_J.Location = New System.Drawing.Point(130, 256)
        Me.TXT_J.Name = "TXT_J"
        Me.TXT_J.Size = New System.Drawing.Size(59, 20)
        Me.TXT_J.TabIndex = 104
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(65, 258)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 16)
        Me.Label5.TabIndex = 103
        Me.Label5.Text = "Stiffness J"
        Me.Label5.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_TTS
        '
        Me.LAB_TTS.Location = New System.Drawing.Point(195, 233)
        Me.LAB_TTS.Name = "LAB_TTS"
        Me.LAB_TTS.Size = New System.Drawing.Size(52, 16)
        Me.LAB_TTS.TabIndex = 102
        Me.LAB_TTS.Text = "KN/m"
        '
        'LAB_Creep
        '
        Me.LAB_Creep.Location = New System.Drawing.Point(195, 161)
        Me.LAB_Creep.Name = "LAB_Creep"
        Me.LAB_Creep.Size = New System.Drawing.Size(52, 16)
        Me.LAB_Creep.TabIndex = 101
        Me.LAB_Creep.Text = "KN/m"
        '
        'LAB_LTS
        '
        Me.LAB_LTS.Location = New System.Drawing.Point(195, 198)
        Me.LAB_LTS.Name = "LAB_LTS"
        Me.LAB_LTS.Size = New System.Drawing.Size(52, 16)
        Me.LAB_LTS.TabIndex = 100
        Me.LAB_LTS.Text = "KN/m"
        '
        'Txt_TTS
        '
        Me.Txt_TTS.Location = New System.Drawing.Point(130, 230)
        Me.Txt_TTS.Name = "Txt_TTS"
        Me.Txt_TTS.Size = New System.Drawing.Size(59, 20)
        Me.Txt_TTS.TabIndex = 99
        '
        'Txt_LTS
        '
        Me.Txt_LTS.Location = New System.Drawing.Point(130, 195)
        Me.Txt_LTS.Name = "Txt_LTS"
        Me.Txt_LTS.Size = New System.Drawing.Size(59, 20)
        Me.Txt_LTS.TabIndex = 98
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(48, 227)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 26)
        Me.Label4.TabIndex = 97
        Me.Label4.Text = "Transverse" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tensile Strength"
        Me.Label4.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(49, 193)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 26)
        Me.Label3.TabIndex = 96
        Me.Label3.Text = "Longitudinal" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Tensile Strength"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_carbon
        '
        Me.LAB_carbon.Location = New System.Drawing.Point(195, 128)
        Me.LAB_carbon.Name = "LAB_carbon"
        Me.LAB_carbon.Size = New System.Drawing.Size(24, 16)
        Me.LAB_carbon.TabIndex = 95
        Me.LAB_carbon.Text = "%"
        '
        'Txt_creep
        '
        Me.Txt_creep.Location = New System.Drawing.Point(130, 158)
        Me.Txt_creep.Name = "Txt_creep"
        Me.Txt_creep.Size = New System.Drawing.Size(59, 20)
        Me.Txt_creep.TabIndex = 94
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(29, 155)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 26)
        Me.Label2.TabIndex = 93
        Me.Label2.Text = "Creep for" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "120 years - 20 C"
        Me.Label2.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_Strain
        '
        Me.Txt_Strain.Location = New System.Drawing.Point(130, 125)
        Me.Txt_Strain.Name = "Txt_Strain"
        Me.Txt_Strain.Size = New System.Drawing.Size(59, 20)
        Me.Txt_Strain.TabIndex = 92
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(35, 127)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 16)
        Me.Label1.TabIndex = 91
        Me.Label1.Text = "Max Long. strain"
        Me.Label1.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Txt_Polymer
        '
        Me.Txt_Polymer.Location = New System.Drawing.Point(130, 96)
        Me.Txt_Polymer.Name = "Txt_Polymer"
        Me.Txt_Polymer.Size = New System.Drawing.Size(188, 20)
        Me.Txt_Polymer.TabIndex = 90
        '
        'Lbl_Polymer
        '
        Me.Lbl_Polymer.Location = New System.Drawing.Point(68, 98)
        Me.Lbl_Polymer.Name = "Lbl_Polymer"
        Me.Lbl_Polymer.Size = New System.Drawing.Size(59, 16)
        Me.Lbl_Polymer.TabIndex = 89
        Me.Lbl_Polymer.Text = "Polymer"
        Me.Lbl_Polymer.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_Uweight
        '
        Me.LAB_Uweight.Location = New System.Drawing.Point(195, 70)
        Me.LAB_Uweight.Name = "LAB_Uweight"
        Me.LAB_Uweight.Size = New System.Drawing.Size(52, 16)
        Me.LAB_Uweight.TabIndex = 88
        Me.LAB_Uweight.Text = "KN/m^2"
        '
        'Txt_Uweight
        '
        Me.Txt_Uweight.Location = New System.Drawing.Point(130, 67)
        Me.Txt_Uweight.Name = "Txt_Uweight"
        Me.Txt_Uweight.Size = New System.Drawing.Size(59, 20)
        Me.Txt_Uweight.TabIndex = 87
        '
        'Lbl_Uweight
        '
        Me.Lbl_Uweight.Location = New System.Drawing.Point(-3, 65)
        Me.Lbl_Uweight.Name = "Lbl_Uweight"
        Me.Lbl_Uweight.Size = New System.Drawing.Size(130, 26)
        Me.Lbl_Uweight.TabIndex = 86
        Me.Lbl_Uweight.Text = "Unit Weight" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " per Area "
        Me.Lbl_Uweight.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_LW
        '
        Me.LAB_LW.Location = New System.Drawing.Point(195, 45)
        Me.LAB_LW.Name = "LAB_LW"
        Me.LAB_LW.Size = New System.Drawing.Size(21, 16)
        Me.LAB_LW.TabIndex = 80
        Me.LAB_LW.Text = "in"
        '
        'LAB_LL
        '
        Me.LAB_LL.Location = New System.Drawing.Point(195, 22)
        Me.LAB_LL.Name = "LAB_LL"
        Me.LAB_LL.Size = New System.Drawing.Size(24, 16)
        Me.LAB_LL.TabIndex = 79
        Me.LAB_LL.Text = "in"
        '
        'Txt_LW
        '
        Me.Txt_LW.Location = New System.Drawing.Point(130, 42)
        Me.Txt_LW.Name = "Txt_LW"
        Me.Txt_LW.Size = New System.Drawing.Size(59, 20)
        Me.Txt_LW.TabIndex = 78
        '
        'Txt_LL
        '
        Me.Txt_LL.Location = New System.Drawing.Point(130, 19)
        Me.Txt_LL.Name = "Txt_LL"
        Me.Txt_LL.Size = New System.Drawing.Size(59, 20)
        Me.Txt_LL.TabIndex = 77
        '
        'Lbl_Sh
        '
        Me.Lbl_Sh.Location = New System.Drawing.Point(106, 44)
        Me.Lbl_Sh.Name = "Lbl_Sh"
        Me.Lbl_Sh.Size = New System.Drawing.Size(21, 16)
        Me.Lbl_Sh.TabIndex = 76
        Me.Lbl_Sh.Text = "LW"
        Me.Lbl_Sh.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Lbl_LL
        '
        Me.Lbl_LL.Location = New System.Drawing.Point(106, 23)
        Me.Lbl_LL.Name = "Lbl_LL"
        Me.Lbl_LL.Size = New System.Drawing.Size(21, 16)
        Me.Lbl_LL.TabIndex = 75
        Me.Lbl_LL.Text = "LL"
        Me.Lbl_LL.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_Name
        '
        Me.GRB_Name.Controls.Add(Me.TXT_Name)
        Me.GRB_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Name.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Name.Location = New System.Drawing.Point(3, 3)
        Me.GRB_Name.Name = "GRB_Name"
        Me.GRB_Name.Size = New System.Drawing.Size(332, 45)
        Me.GRB_Name.TabIndex = 57
        Me.GRB_Name.TabStop = False
        Me.GRB_Name.Text = "1. Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(326, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_Import)
        Me.GroupBox1.Controls.Add(Me.RBTN_New1)
        Me.GroupBox1.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox1.Controls.Add(Me.LST_Geosynthetics)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(125, 370)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sections"
        '
        'BTN_Import
        '
        Me.BTN_Import.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Import.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Import.Id = "b433a168-98c5-4280-8c83-ce0927156fdc"
        Me.BTN_Import.Location = New System.Drawing.Point(3, 260)
        Me.BTN_Import.Name = "BTN_Import"
        Me.BTN_Import.Size = New System.Drawing.Size(119, 43)
        Me.BTN_Import.TabIndex = 53
        Me.BTN_Import.Text = "Import from database"
        Me.BTN_Import.WordWrap = True
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "619ae973-402e-41a0-88dd-ac324b712702"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 303)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(119, 32)
        Me.RBTN_New1.TabIndex = 51
        Me.RBTN_New1.Text = "Add New Section"
        Me.RBTN_New1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "9477462f-82e4-4b12-955a-a69e3f4afa96"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 335)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(119, 32)
        Me.RBTN_Delete1.TabIndex = 52
        Me.RBTN_Delete1.Text = "Delete Selected Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'LST_Geosynthetics
        '
        Me.LST_Geosynthetics.FormattingEnabled = True
        Me.LST_Geosynthetics.Location = New System.Drawing.Point(2, 16)
        Me.LST_Geosynthetics.Name = "LST_Geosynthetics"
        Me.LST_Geosynthetics.Size = New System.Drawing.Size(119, 251)
        Me.LST_Geosynthetics.TabIndex = 0
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "25bfdba7-3715-48ac-b46f-c7b0571adcbc"
        Me.BTNCancel.Location = New System.Drawing.Point(390, 374)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 29)
        Me.BTNCancel.TabIndex = 52
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "b402bfb1-5ba5-4f83-b18c-eca1bbe2bd0a"
        Me.BTNOk.Location = New System.Drawing.Point(313, 374)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(65, 29)
        Me.BTNOk.TabIndex = 51
        Me.BTNOk.Text = "OK"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_Geotextiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(483, 411)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Geotextiles"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Geotextiles - Sections"
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GRB_Properties.ResumeLayout(False)
        Me.GRB_Properties.PerformLayout()
        Me.GRB_Name.ResumeLayout(False)
        Me.GRB_Name.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents GRB_Properties As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_Name As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Import As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents LST_Geosynthetics As System.Windows.Forms.ListBox
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents LAB_LW As System.Windows.Forms.Label
    Friend WithEvents LAB_LL As System.Windows.Forms.Label
    Friend WithEvents Txt_LW As System.Windows.Forms.TextBox
    Friend WithEvents Txt_LL As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Sh As Elegant.Ui.Label
    Friend WithEvents Lbl_LL As Elegant.Ui.Label
    Friend WithEvents LAB_Uweight As System.Windows.Forms.Label
    Friend WithEvents Txt_Uweight As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Uweight As Elegant.Ui.Label
    Friend WithEvents Txt_Polymer As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Polymer As Elegant.Ui.Label
    Friend WithEvents Txt_creep As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents Txt_Strain As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents Txt_TTS As System.Windows.Forms.TextBox
    Friend WithEvents Txt_LTS As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As Elegant.Ui.Label
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents LAB_carbon As System.Windows.Forms.Label
    Friend WithEvents LAB_LTS As System.Windows.Forms.Label
    Friend WithEvents LAB_TTS As System.Windows.Forms.Label
    Friend WithEvents LAB_Creep As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents LAB_J As System.Windows.Forms.Label
    Friend WithEvents TXT_J As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As Elegant.Ui.Label
End Class
End Namespace
