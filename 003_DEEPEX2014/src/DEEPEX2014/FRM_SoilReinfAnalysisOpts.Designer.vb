Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SoilReinfAnalysisOpts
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_ApplyStage = New System.Windows.Forms.ComboBox()
        Me.PAN_ApplyToStages = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Stage2 = New System.Windows.Forms.ComboBox()
        Me.CBX_Stage1 = New System.Windows.Forms.ComboBox()
        Me.RB_Apply_FromStageToStage = New System.Windows.Forms.RadioButton()
        Me.RB_Apply_ToStage = New System.Windows.Forms.RadioButton()
        Me.RB_ApplyToAll = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHK_UseSimplifiedForceMethod = New System.Windows.Forms.CheckBox()
        Me.CBX_MODE = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PAN_ZINC = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_ZincDesignLife = New Elegant.Ui.TextBox()
        Me.CHK_UseZincProtect = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_FS_GEO = New Elegant.Ui.TextBox()
        Me.PAN_LP = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_CapLoss = New Elegant.Ui.TextBox()
        Me.CHK_UseCapLoss = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_Rfd = New Elegant.Ui.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_Rfc = New Elegant.Ui.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_RFi = New Elegant.Ui.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_DL = New Elegant.Ui.TextBox()
        Me.LAB_AdaptKaKo = New System.Windows.Forms.Label()
        Me.TXT_nDIV = New Elegant.Ui.TextBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TXT_mKA_SW = New Elegant.Ui.TextBox()
        Me.TXT_D_SW = New Elegant.Ui.TextBox()
        Me.TXT_mKo_SW = New Elegant.Ui.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_mKA_ST = New Elegant.Ui.TextBox()
        Me.TXT_D_ST = New Elegant.Ui.TextBox()
        Me.TXT_mKO_ST = New Elegant.Ui.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_mKA_G = New Elegant.Ui.TextBox()
        Me.TXT_D_G = New Elegant.Ui.TextBox()
        Me.TXT_mKO_G = New Elegant.Ui.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.PAN_Coherent = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.CBX_CoherentMSEpressure = New System.Windows.Forms.ComboBox()
        Me.PAN_SIMPLE_LEM = New System.Windows.Forms.Panel()
        Me.CHK_StoreIntermediate = New System.Windows.Forms.CheckBox()
        Me.CBX_MSE_ForceMSEmobMethod = New System.Windows.Forms.ComboBox()
        Me.CHK_MSE_MOB_MIDPT = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_FSrot = New Elegant.Ui.TextBox()
        Me.CHK_ExamineLEMmob = New System.Windows.Forms.CheckBox()
        Me.CBX_Methods = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CBX_StiffnessPress = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_ApplyToStages.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_ZINC.SuspendLayout()
        Me.PAN_LP.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.PAN_Coherent.SuspendLayout()
        Me.PAN_SIMPLE_LEM.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_ApplyStage)
        Me.GroupBox1.Controls.Add(Me.PAN_ApplyToStages)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_FromStageToStage)
        Me.GroupBox1.Controls.Add(Me.RB_Apply_ToStage)
        Me.GroupBox1.Controls.Add(Me.RB_ApplyToAll)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 483)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(451, 127)
        Me.GroupBox1.TabIndex = 51
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Apply settings to stages"
        '
        'CBX_ApplyStage
        '
        Me.CBX_ApplyStage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ApplyStage.Enabled = False
        Me.CBX_ApplyStage.FormattingEnabled = True
        Me.CBX_ApplyStage.Location = New System.Drawing.Point(140, 40)
        Me.CBX_ApplyStage.Name = "CBX_ApplyStage"
        Me.CBX_ApplyStage.Size = New System.Drawing.Size(289, 21)
        Me.CBX_ApplyStage.TabIndex = 4
        '
        'PAN_ApplyToStages
        '
        Me.PAN_ApplyToStages.Controls.Add(Me.Label2)
        Me.PAN_ApplyToStages.Controls.Add(Me.Label1)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage2)
        Me.PAN_ApplyToStages.Controls.Add(Me.CBX_Stage1)
        Me.PAN_ApplyToStages.Enabled = False
        Me.PAN_ApplyToStages.Location = New System.Drawing.Point(121, 64)
        Me.PAN_ApplyToStages.Name = "PAN_ApplyToStages"
        Me.PAN_ApplyToStages.Size = New System.Drawing.Size(320, 58)
        Me.PAN_ApplyToStages.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 19)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "To stage"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 19)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "From stage"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Stage2
        '
        Me.CBX_Stage2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage2.FormattingEnabled = True
        Me.CBX_Stage2.Location = New System.Drawing.Point(89, 30)
        Me.CBX_Stage2.Name = "CBX_Stage2"
        Me.CBX_Stage2.Size = New System.Drawing.Size(219, 21)
        Me.CBX_Stage2.TabIndex = 6
        '
        'CBX_Stage1
        '
        Me.CBX_Stage1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage1.FormattingEnabled = True
        Me.CBX_Stage1.Location = New System.Drawing.Point(89, 3)
        Me.CBX_Stage1.Name = "CBX_Stage1"
        Me.CBX_Stage1.Size = New System.Drawing.Size(220, 21)
        Me.CBX_Stage1.TabIndex = 5
        '
        'RB_Apply_FromStageToStage
        '
        Me.RB_Apply_FromStageToStage.Location = New System.Drawing.Point(6, 64)
        Me.RB_Apply_FromStageToStage.Name = "RB_Apply_FromStageToStage"
        Me.RB_Apply_FromStageToStage.Size = New System.Drawing.Size(185, 20)
        Me.RB_Apply_FromStageToStage.TabIndex = 2
        Me.RB_Apply_FromStageToStage.Text = "Apply to stages"
        Me.RB_Apply_FromStageToStage.UseVisualStyleBackColor = True
        '
        'RB_Apply_ToStage
        '
        Me.RB_Apply_ToStage.Location = New System.Drawing.Point(6, 39)
        Me.RB_Apply_ToStage.Name = "RB_Apply_ToStage"
        Me.RB_Apply_ToStage.Size = New System.Drawing.Size(185, 21)
        Me.RB_Apply_ToStage.TabIndex = 1
        Me.RB_Apply_ToStage.Text = "Apply to one stage"
        Me.RB_Apply_ToStage.UseVisualStyleBackColor = True
        '
        'RB_ApplyToAll
        '
        Me.RB_ApplyToAll.AutoSize = True
        Me.RB_ApplyToAll.Checked = True
        Me.RB_ApplyToAll.Location = New System.Drawing.Point(6, 19)
        Me.RB_ApplyToAll.Name = "RB_ApplyToAll"
        Me.RB_ApplyToAll.Size = New System.Drawing.Size(110, 17)
        Me.RB_ApplyToAll.TabIndex = 0
        Me.RB_ApplyToAll.TabStop = True
        Me.RB_ApplyToAll.Text = "Apply to all stages"
        Me.RB_ApplyToAll.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 610)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(451, 31)
        Me.Panel1.TabIndex = 50
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "e3162d01-5c29-4329-925f-a7447b8c161f"
        Me.BTNCancel.Location = New System.Drawing.Point(358, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "ef8ee2de-e7ce-43e8-90e6-0e94d5ef44ad"
        Me.BTNOk.Location = New System.Drawing.Point(294, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_UseSimplifiedForceMethod)
        Me.GroupBox2.Controls.Add(Me.CBX_MODE)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 163)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(451, 69)
        Me.GroupBox2.TabIndex = 52
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Parameter selection"
        '
        'CHK_UseSimplifiedForceMethod
        '
        Me.CHK_UseSimplifiedForceMethod.AutoSize = True
        Me.CHK_UseSimplifiedForceMethod.Location = New System.Drawing.Point(12, 46)
        Me.CHK_UseSimplifiedForceMethod.Name = "CHK_UseSimplifiedForceMethod"
        Me.CHK_UseSimplifiedForceMethod.Size = New System.Drawing.Size(219, 17)
        Me.CHK_UseSimplifiedForceMethod.TabIndex = 50
        Me.CHK_UseSimplifiedForceMethod.Text = "Use force from MSE methods when used"
        Me.CHK_UseSimplifiedForceMethod.UseVisualStyleBackColor = True
        '
        'CBX_MODE
        '
        Me.CBX_MODE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MODE.Enabled = False
        Me.CBX_MODE.FormattingEnabled = True
        Me.CBX_MODE.Items.AddRange(New Object() {"Use stage options for all soil reinforcements", "Use parameters for each soil reinforcement"})
        Me.CBX_MODE.Location = New System.Drawing.Point(12, 19)
        Me.CBX_MODE.Name = "CBX_MODE"
        Me.CBX_MODE.Size = New System.Drawing.Size(433, 21)
        Me.CBX_MODE.TabIndex = 5
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PAN_ZINC)
        Me.GroupBox3.Controls.Add(Me.CHK_UseZincProtect)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.TXT_FS_GEO)
        Me.GroupBox3.Controls.Add(Me.PAN_LP)
        Me.GroupBox3.Controls.Add(Me.CHK_UseCapLoss)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.TXT_Rfd)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.TXT_Rfc)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.TXT_RFi)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.TXT_DL)
        Me.GroupBox3.Controls.Add(Me.LAB_AdaptKaKo)
        Me.GroupBox3.Controls.Add(Me.TXT_nDIV)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(437, 219)
        Me.GroupBox3.TabIndex = 53
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Strength options"
        '
        'PAN_ZINC
        '
        Me.PAN_ZINC.Controls.Add(Me.Label18)
        Me.PAN_ZINC.Controls.Add(Me.Label17)
        Me.PAN_ZINC.Controls.Add(Me.TXT_ZincDesignLife)
        Me.PAN_ZINC.Location = New System.Drawing.Point(187, 173)
        Me.PAN_ZINC.Name = "PAN_ZINC"
        Me.PAN_ZINC.Size = New System.Drawing.Size(249, 25)
        Me.PAN_ZINC.TabIndex = 54
        Me.PAN_ZINC.Visible = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(182, 7)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(32, 13)
        Me.Label18.TabIndex = 48
        Me.Label18.Text = "years"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(1, 4)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(122, 15)
        Me.Label17.TabIndex = 47
        Me.Label17.Text = "Zinc Lifespan"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ZincDesignLife
        '
        Me.TXT_ZincDesignLife.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ZincDesignLife.Id = "5d96cfbc-4104-4c20-b62c-164f2ab5c0fd"
        Me.TXT_ZincDesignLife.Location = New System.Drawing.Point(127, 2)
        Me.TXT_ZincDesignLife.Name = "TXT_ZincDesignLife"
        Me.TXT_ZincDesignLife.Size = New System.Drawing.Size(51, 21)
        Me.TXT_ZincDesignLife.TabIndex = 46
        Me.TXT_ZincDesignLife.Text = "TextBox1"
        Me.TXT_ZincDesignLife.TextEditorWidth = 45
        '
        'CHK_UseZincProtect
        '
        Me.CHK_UseZincProtect.AutoSize = True
        Me.CHK_UseZincProtect.Location = New System.Drawing.Point(4, 175)
        Me.CHK_UseZincProtect.Name = "CHK_UseZincProtect"
        Me.CHK_UseZincProtect.Size = New System.Drawing.Size(165, 17)
        Me.CHK_UseZincProtect.TabIndex = 53
        Me.CHK_UseZincProtect.Text = "Use Zinc corrosion protection"
        Me.CHK_UseZincProtect.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(11, 200)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(303, 17)
        Me.Label8.TabIndex = 52
        Me.Label8.Text = "Geotechnical safety factor FS.geo"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_GEO
        '
        Me.TXT_FS_GEO.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FS_GEO.Id = "9af74cea-6737-49bf-b06c-31cb9a0d281e"
        Me.TXT_FS_GEO.Location = New System.Drawing.Point(313, 198)
        Me.TXT_FS_GEO.Name = "TXT_FS_GEO"
        Me.TXT_FS_GEO.Size = New System.Drawing.Size(51, 21)
        Me.TXT_FS_GEO.TabIndex = 51
        Me.TXT_FS_GEO.Text = "TextBox1"
        Me.TXT_FS_GEO.TextEditorWidth = 45
        '
        'PAN_LP
        '
        Me.PAN_LP.Controls.Add(Me.Label7)
        Me.PAN_LP.Controls.Add(Me.TXT_CapLoss)
        Me.PAN_LP.Location = New System.Drawing.Point(35, 144)
        Me.PAN_LP.Name = "PAN_LP"
        Me.PAN_LP.Size = New System.Drawing.Size(354, 25)
        Me.PAN_LP.TabIndex = 50
        Me.PAN_LP.Visible = False
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(33, 2)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(247, 17)
        Me.Label7.TabIndex = 46
        Me.Label7.Text = "Percent strength loss"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CapLoss
        '
        Me.TXT_CapLoss.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_CapLoss.Id = "9cbc582b-be51-484e-b0b0-2a2ce62af145"
        Me.TXT_CapLoss.Location = New System.Drawing.Point(279, 0)
        Me.TXT_CapLoss.Name = "TXT_CapLoss"
        Me.TXT_CapLoss.Size = New System.Drawing.Size(51, 21)
        Me.TXT_CapLoss.TabIndex = 45
        Me.TXT_CapLoss.Text = "TextBox1"
        Me.TXT_CapLoss.TextEditorWidth = 45
        '
        'CHK_UseCapLoss
        '
        Me.CHK_UseCapLoss.AutoSize = True
        Me.CHK_UseCapLoss.Location = New System.Drawing.Point(5, 128)
        Me.CHK_UseCapLoss.Name = "CHK_UseCapLoss"
        Me.CHK_UseCapLoss.Size = New System.Drawing.Size(219, 17)
        Me.CHK_UseCapLoss.TabIndex = 49
        Me.CHK_UseCapLoss.Text = "Specify additional structural capacity loss"
        Me.CHK_UseCapLoss.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(12, 108)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(303, 17)
        Me.Label6.TabIndex = 48
        Me.Label6.Text = "Durability reduction factor Rf.d"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Rfd
        '
        Me.TXT_Rfd.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Rfd.Id = "44072d20-543e-4738-b377-930d605b273a"
        Me.TXT_Rfd.Location = New System.Drawing.Point(314, 106)
        Me.TXT_Rfd.Name = "TXT_Rfd"
        Me.TXT_Rfd.Size = New System.Drawing.Size(51, 21)
        Me.TXT_Rfd.TabIndex = 47
        Me.TXT_Rfd.Text = "TextBox1"
        Me.TXT_Rfd.TextEditorWidth = 45
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(12, 83)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(303, 17)
        Me.Label5.TabIndex = 46
        Me.Label5.Text = "Creep reduction factor Rf.c"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Rfc
        '
        Me.TXT_Rfc.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Rfc.Id = "dda95353-2e71-4f2f-bc0d-fdf60c0c9927"
        Me.TXT_Rfc.Location = New System.Drawing.Point(314, 81)
        Me.TXT_Rfc.Name = "TXT_Rfc"
        Me.TXT_Rfc.Size = New System.Drawing.Size(51, 21)
        Me.TXT_Rfc.TabIndex = 45
        Me.TXT_Rfc.Text = "TextBox1"
        Me.TXT_Rfc.TextEditorWidth = 45
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(303, 17)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Installation damage reduction factor Rf.i"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RFi
        '
        Me.TXT_RFi.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_RFi.Id = "cc6fb0a2-b598-4bdd-a405-a2c12ad3d1b6"
        Me.TXT_RFi.Location = New System.Drawing.Point(314, 56)
        Me.TXT_RFi.Name = "TXT_RFi"
        Me.TXT_RFi.Size = New System.Drawing.Size(51, 21)
        Me.TXT_RFi.TabIndex = 43
        Me.TXT_RFi.Text = "TextBox1"
        Me.TXT_RFi.TextEditorWidth = 45
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 35)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(303, 17)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "Division length"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DL
        '
        Me.TXT_DL.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DL.Id = "2c16a813-e90f-46a4-b92a-13c4c9fa38d7"
        Me.TXT_DL.Location = New System.Drawing.Point(314, 33)
        Me.TXT_DL.Name = "TXT_DL"
        Me.TXT_DL.Size = New System.Drawing.Size(51, 21)
        Me.TXT_DL.TabIndex = 41
        Me.TXT_DL.Text = "TextBox1"
        Me.TXT_DL.TextEditorWidth = 45
        '
        'LAB_AdaptKaKo
        '
        Me.LAB_AdaptKaKo.Location = New System.Drawing.Point(12, 11)
        Me.LAB_AdaptKaKo.Name = "LAB_AdaptKaKo"
        Me.LAB_AdaptKaKo.Size = New System.Drawing.Size(303, 17)
        Me.LAB_AdaptKaKo.TabIndex = 40
        Me.LAB_AdaptKaKo.Text = "Minimum divisions for each reinforcement"
        Me.LAB_AdaptKaKo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_nDIV
        '
        Me.TXT_nDIV.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_nDIV.Id = "b9c2ac82-14ca-4c5e-9a65-0aac355f6de4"
        Me.TXT_nDIV.Location = New System.Drawing.Point(314, 9)
        Me.TXT_nDIV.Name = "TXT_nDIV"
        Me.TXT_nDIV.Size = New System.Drawing.Size(51, 21)
        Me.TXT_nDIV.TabIndex = 39
        Me.TXT_nDIV.Text = "TextBox1"
        Me.TXT_nDIV.TextEditorWidth = 45
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 232)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(451, 251)
        Me.TabControl1.TabIndex = 54
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(443, 225)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Strength"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.CBX_StiffnessPress)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Controls.Add(Me.TXT_mKA_SW)
        Me.TabPage2.Controls.Add(Me.TXT_D_SW)
        Me.TabPage2.Controls.Add(Me.TXT_mKo_SW)
        Me.TabPage2.Controls.Add(Me.Label10)
        Me.TabPage2.Controls.Add(Me.TXT_mKA_ST)
        Me.TabPage2.Controls.Add(Me.TXT_D_ST)
        Me.TabPage2.Controls.Add(Me.TXT_mKO_ST)
        Me.TabPage2.Controls.Add(Me.Label9)
        Me.TabPage2.Controls.Add(Me.Label13)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.TXT_mKA_G)
        Me.TabPage2.Controls.Add(Me.TXT_D_G)
        Me.TabPage2.Controls.Add(Me.TXT_mKO_G)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(443, 225)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Pressure factors"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(246, 18)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(59, 30)
        Me.Label14.TabIndex = 62
        Me.Label14.Text = "Steel Wire Grids"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TXT_mKA_SW
        '
        Me.TXT_mKA_SW.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mKA_SW.Id = "75a05f9f-9515-4135-87d1-321e33f3e8bd"
        Me.TXT_mKA_SW.Location = New System.Drawing.Point(254, 90)
        Me.TXT_mKA_SW.Name = "TXT_mKA_SW"
        Me.TXT_mKA_SW.Size = New System.Drawing.Size(51, 21)
        Me.TXT_mKA_SW.TabIndex = 61
        Me.TXT_mKA_SW.Text = "TextBox7"
        Me.TXT_mKA_SW.TextEditorWidth = 45
        '
        'TXT_D_SW
        '
        Me.TXT_D_SW.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_D_SW.Id = "019b829a-ace9-4e91-9411-fd0e3286ebe4"
        Me.TXT_D_SW.Location = New System.Drawing.Point(254, 69)
        Me.TXT_D_SW.Name = "TXT_D_SW"
        Me.TXT_D_SW.Size = New System.Drawing.Size(51, 21)
        Me.TXT_D_SW.TabIndex = 60
        Me.TXT_D_SW.Text = "TextBox1"
        Me.TXT_D_SW.TextEditorWidth = 45
        '
        'TXT_mKo_SW
        '
        Me.TXT_mKo_SW.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mKo_SW.Id = "4500a508-3fca-4fa6-9c8c-c601c06b8392"
        Me.TXT_mKo_SW.Location = New System.Drawing.Point(254, 48)
        Me.TXT_mKo_SW.Name = "TXT_mKo_SW"
        Me.TXT_mKo_SW.Size = New System.Drawing.Size(51, 21)
        Me.TXT_mKo_SW.TabIndex = 59
        Me.TXT_mKo_SW.Text = "TextBox1"
        Me.TXT_mKo_SW.TextEditorWidth = 45
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(167, 26)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(73, 17)
        Me.Label10.TabIndex = 58
        Me.Label10.Text = "Steel strips"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'TXT_mKA_ST
        '
        Me.TXT_mKA_ST.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mKA_ST.Id = "695c49fb-8623-48fd-b9f4-b048758f1ed1"
        Me.TXT_mKA_ST.Location = New System.Drawing.Point(177, 90)
        Me.TXT_mKA_ST.Name = "TXT_mKA_ST"
        Me.TXT_mKA_ST.Size = New System.Drawing.Size(51, 21)
        Me.TXT_mKA_ST.TabIndex = 57
        Me.TXT_mKA_ST.Text = "TextBox4"
        Me.TXT_mKA_ST.TextEditorWidth = 45
        '
        'TXT_D_ST
        '
        Me.TXT_D_ST.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_D_ST.Id = "368a2236-3ebb-458e-ab9b-5ce97c4f450a"
        Me.TXT_D_ST.Location = New System.Drawing.Point(177, 69)
        Me.TXT_D_ST.Name = "TXT_D_ST"
        Me.TXT_D_ST.Size = New System.Drawing.Size(51, 21)
        Me.TXT_D_ST.TabIndex = 56
        Me.TXT_D_ST.Text = "TextBox1"
        Me.TXT_D_ST.TextEditorWidth = 45
        '
        'TXT_mKO_ST
        '
        Me.TXT_mKO_ST.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mKO_ST.Id = "304f27cb-e927-4833-a517-78b28e002fac"
        Me.TXT_mKO_ST.Location = New System.Drawing.Point(177, 48)
        Me.TXT_mKO_ST.Name = "TXT_mKO_ST"
        Me.TXT_mKO_ST.Size = New System.Drawing.Size(51, 21)
        Me.TXT_mKO_ST.TabIndex = 55
        Me.TXT_mKO_ST.Text = "TextBox1"
        Me.TXT_mKO_ST.TextEditorWidth = 45
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(104, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(57, 17)
        Me.Label9.TabIndex = 54
        Me.Label9.Text = "Generic"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(26, 92)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(82, 17)
        Me.Label13.TabIndex = 53
        Me.Label13.Text = "Factor on Ka"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(23, 73)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(83, 17)
        Me.Label12.TabIndex = 52
        Me.Label12.Text = "depth to Ka"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(6, 52)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(99, 17)
        Me.Label11.TabIndex = 49
        Me.Label11.Text = "Top factor on Ko"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_mKA_G
        '
        Me.TXT_mKA_G.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mKA_G.Id = "3f7c851b-afc5-4735-a567-f1584ed7b758"
        Me.TXT_mKA_G.Location = New System.Drawing.Point(107, 90)
        Me.TXT_mKA_G.Name = "TXT_mKA_G"
        Me.TXT_mKA_G.Size = New System.Drawing.Size(51, 21)
        Me.TXT_mKA_G.TabIndex = 46
        Me.TXT_mKA_G.Text = "TextBox1"
        Me.TXT_mKA_G.TextEditorWidth = 45
        '
        'TXT_D_G
        '
        Me.TXT_D_G.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_D_G.Id = "6c6d4bc7-d46c-4fd3-b67b-6e8d0dde1348"
        Me.TXT_D_G.Location = New System.Drawing.Point(107, 69)
        Me.TXT_D_G.Name = "TXT_D_G"
        Me.TXT_D_G.Size = New System.Drawing.Size(51, 21)
        Me.TXT_D_G.TabIndex = 45
        Me.TXT_D_G.Text = "TextBox1"
        Me.TXT_D_G.TextEditorWidth = 45
        '
        'TXT_mKO_G
        '
        Me.TXT_mKO_G.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_mKO_G.Id = "1dcd967e-909f-4e29-9783-6b0c533d9b26"
        Me.TXT_mKO_G.Location = New System.Drawing.Point(107, 48)
        Me.TXT_mKO_G.Name = "TXT_mKO_G"
        Me.TXT_mKO_G.Size = New System.Drawing.Size(51, 21)
        Me.TXT_mKO_G.TabIndex = 44
        Me.TXT_mKO_G.Text = "TextBox1"
        Me.TXT_mKO_G.TextEditorWidth = 45
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.PAN_Coherent)
        Me.GroupBox4.Controls.Add(Me.PAN_SIMPLE_LEM)
        Me.GroupBox4.Controls.Add(Me.CHK_ExamineLEMmob)
        Me.GroupBox4.Controls.Add(Me.CBX_Methods)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(451, 163)
        Me.GroupBox4.TabIndex = 55
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Pressure Methods"
        '
        'PAN_Coherent
        '
        Me.PAN_Coherent.Controls.Add(Me.Label16)
        Me.PAN_Coherent.Controls.Add(Me.CBX_CoherentMSEpressure)
        Me.PAN_Coherent.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_Coherent.Location = New System.Drawing.Point(3, 37)
        Me.PAN_Coherent.Name = "PAN_Coherent"
        Me.PAN_Coherent.Size = New System.Drawing.Size(445, 29)
        Me.PAN_Coherent.TabIndex = 53
        Me.PAN_Coherent.Visible = False
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(12, 5)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(117, 20)
        Me.Label16.TabIndex = 53
        Me.Label16.Text = "Coherent pressures"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CoherentMSEpressure
        '
        Me.CBX_CoherentMSEpressure.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CoherentMSEpressure.FormattingEnabled = True
        Me.CBX_CoherentMSEpressure.Items.AddRange(New Object() {"Ko x Kr at top and Ka x factor below (more conservative)", "Ko x Ka at top and Ka x factor below (AASHTO)"})
        Me.CBX_CoherentMSEpressure.Location = New System.Drawing.Point(132, 5)
        Me.CBX_CoherentMSEpressure.Name = "CBX_CoherentMSEpressure"
        Me.CBX_CoherentMSEpressure.Size = New System.Drawing.Size(310, 21)
        Me.CBX_CoherentMSEpressure.TabIndex = 52
        '
        'PAN_SIMPLE_LEM
        '
        Me.PAN_SIMPLE_LEM.Controls.Add(Me.CHK_StoreIntermediate)
        Me.PAN_SIMPLE_LEM.Controls.Add(Me.CBX_MSE_ForceMSEmobMethod)
        Me.PAN_SIMPLE_LEM.Controls.Add(Me.CHK_MSE_MOB_MIDPT)
        Me.PAN_SIMPLE_LEM.Controls.Add(Me.Label15)
        Me.PAN_SIMPLE_LEM.Controls.Add(Me.TXT_FSrot)
        Me.PAN_SIMPLE_LEM.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_SIMPLE_LEM.Location = New System.Drawing.Point(3, 87)
        Me.PAN_SIMPLE_LEM.Name = "PAN_SIMPLE_LEM"
        Me.PAN_SIMPLE_LEM.Size = New System.Drawing.Size(445, 73)
        Me.PAN_SIMPLE_LEM.TabIndex = 51
        Me.PAN_SIMPLE_LEM.Visible = False
        '
        'CHK_StoreIntermediate
        '
        Me.CHK_StoreIntermediate.BackColor = System.Drawing.Color.Transparent
        Me.CHK_StoreIntermediate.Location = New System.Drawing.Point(12, 53)
        Me.CHK_StoreIntermediate.Name = "CHK_StoreIntermediate"
        Me.CHK_StoreIntermediate.Size = New System.Drawing.Size(229, 20)
        Me.CHK_StoreIntermediate.TabIndex = 57
        Me.CHK_StoreIntermediate.Text = "Store search surfaces"
        Me.CHK_StoreIntermediate.UseVisualStyleBackColor = False
        '
        'CBX_MSE_ForceMSEmobMethod
        '
        Me.CBX_MSE_ForceMSEmobMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MSE_ForceMSEmobMethod.FormattingEnabled = True
        Me.CBX_MSE_ForceMSEmobMethod.Items.AddRange(New Object() {"Equally distribute forces", "Use stiffness approach based on intersected length"})
        Me.CBX_MSE_ForceMSEmobMethod.Location = New System.Drawing.Point(12, 32)
        Me.CBX_MSE_ForceMSEmobMethod.Name = "CBX_MSE_ForceMSEmobMethod"
        Me.CBX_MSE_ForceMSEmobMethod.Size = New System.Drawing.Size(356, 21)
        Me.CBX_MSE_ForceMSEmobMethod.TabIndex = 56
        '
        'CHK_MSE_MOB_MIDPT
        '
        Me.CHK_MSE_MOB_MIDPT.Location = New System.Drawing.Point(9, 2)
        Me.CHK_MSE_MOB_MIDPT.Name = "CHK_MSE_MOB_MIDPT"
        Me.CHK_MSE_MOB_MIDPT.Size = New System.Drawing.Size(229, 32)
        Me.CHK_MSE_MOB_MIDPT.TabIndex = 55
        Me.CHK_MSE_MOB_MIDPT.Text = "Use midpoint between supports (semirigid walls), Uncheck for flexible facing."
        Me.CHK_MSE_MOB_MIDPT.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(220, 4)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(99, 17)
        Me.Label15.TabIndex = 54
        Me.Label15.Text = "FS.Rotational"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FSrot
        '
        Me.TXT_FSrot.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FSrot.Id = "958740c5-2897-4758-b74c-6d4d6076b0e6"
        Me.TXT_FSrot.Location = New System.Drawing.Point(318, 2)
        Me.TXT_FSrot.Name = "TXT_FSrot"
        Me.TXT_FSrot.Size = New System.Drawing.Size(51, 21)
        Me.TXT_FSrot.TabIndex = 53
        Me.TXT_FSrot.Text = "TextBox1"
        Me.TXT_FSrot.TextEditorWidth = 45
        '
        'CHK_ExamineLEMmob
        '
        Me.CHK_ExamineLEMmob.AutoSize = True
        Me.CHK_ExamineLEMmob.Location = New System.Drawing.Point(12, 71)
        Me.CHK_ExamineLEMmob.Name = "CHK_ExamineLEMmob"
        Me.CHK_ExamineLEMmob.Size = New System.Drawing.Size(288, 17)
        Me.CHK_ExamineLEMmob.TabIndex = 50
        Me.CHK_ExamineLEMmob.Text = "Examine mobilization with simplified LEM Bishop method"
        Me.CHK_ExamineLEMmob.UseVisualStyleBackColor = True
        '
        'CBX_Methods
        '
        Me.CBX_Methods.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_Methods.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Methods.FormattingEnabled = True
        Me.CBX_Methods.Items.AddRange(New Object() {"Automatic selection (Coherent for steel, otherwise simplified stiffness)", "Coherent method (not recommended for geogrids/geotextiles)", "Simplified AASHTO stiffness method", "Complete Allen-Bathurst stiffness method"})
        Me.CBX_Methods.Location = New System.Drawing.Point(3, 16)
        Me.CBX_Methods.Name = "CBX_Methods"
        Me.CBX_Methods.Size = New System.Drawing.Size(445, 21)
        Me.CBX_Methods.TabIndex = 6
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(133, 3)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(117, 20)
        Me.Label19.TabIndex = 64
        Me.Label19.Text = "Coherent pressures"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_StiffnessPress
        '
        Me.CBX_StiffnessPress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StiffnessPress.FormattingEnabled = True
        Me.CBX_StiffnessPress.Items.AddRange(New Object() {"AASHTO and Allen 2018 method for Dtmax", "Originan Allen Method"})
        Me.CBX_StiffnessPress.Location = New System.Drawing.Point(127, 144)
        Me.CBX_StiffnessPress.Name = "CBX_StiffnessPress"
        Me.CBX_StiffnessPress.Size = New System.Drawing.Size(313, 21)
        Me.CBX_StiffnessPress.TabIndex = 63
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(11, 137)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(117, 32)
        Me.Label20.TabIndex = 65
        Me.Label20.Text = "Stiffness method pressures"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_SoilReinfAnalysisOpts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(451, 641)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SoilReinfAnalysisOpts"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Soil reinforcement analysis options for MSE walls"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.PAN_ApplyToStages.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.PAN_ZINC.ResumeLayout(False)
        Me.PAN_ZINC.PerformLayout()
        Me.PAN_LP.ResumeLayout(False)
        Me.PAN_LP.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.PAN_Coherent.ResumeLayout(False)
        Me.PAN_SIMPLE_LEM.ResumeLayout(False)
        Me.PAN_SIMPLE_LEM.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_ApplyStage As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_ApplyToStages As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Stage2 As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_Stage1 As System.Windows.Forms.ComboBox
    Friend WithEvents RB_Apply_FromStageToStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Apply_ToStage As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ApplyToAll As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_MODE As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_DL As Elegant.Ui.TextBox
    Friend WithEvents LAB_AdaptKaKo As System.Windows.Forms.Label
    Friend WithEvents TXT_nDIV As Elegant.Ui.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_Rfd As Elegant.Ui.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_Rfc As Elegant.Ui.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_RFi As Elegant.Ui.TextBox
    Friend WithEvents PAN_LP As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_CapLoss As Elegant.Ui.TextBox
    Friend WithEvents CHK_UseCapLoss As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_FS_GEO As Elegant.Ui.TextBox
    Friend WithEvents CHK_UseSimplifiedForceMethod As System.Windows.Forms.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TXT_mKA_SW As Elegant.Ui.TextBox
    Friend WithEvents TXT_D_SW As Elegant.Ui.TextBox
    Friend WithEvents TXT_mKo_SW As Elegant.Ui.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_mKA_ST As Elegant.Ui.TextBox
    Friend WithEvents TXT_D_ST As Elegant.Ui.TextBox
    Friend WithEvents TXT_mKO_ST As Elegant.Ui.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_mKA_G As Elegant.Ui.TextBox
    Friend WithEvents TXT_D_G As Elegant.Ui.TextBox
    Friend WithEvents TXT_mKO_G As Elegant.Ui.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Methods As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_SIMPLE_LEM As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents TXT_FSrot As Elegant.Ui.TextBox
    Friend WithEvents CHK_ExamineLEMmob As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_MSE_MOB_MIDPT As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_MSE_ForceMSEmobMethod As System.Windows.Forms.ComboBox
    Friend WithEvents CHK_StoreIntermediate As System.Windows.Forms.CheckBox
    Friend WithEvents PAN_Coherent As System.Windows.Forms.Panel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents CBX_CoherentMSEpressure As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_ZINC As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TXT_ZincDesignLife As Elegant.Ui.TextBox
    Friend WithEvents CHK_UseZincProtect As System.Windows.Forms.CheckBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents CBX_StiffnessPress As System.Windows.Forms.ComboBox
End Class
End Namespace
