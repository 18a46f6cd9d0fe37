Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_PileAnalysisSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_PileAnalysisSettings))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CBX_DrilledPile_MethodSideRock = New Elegant.Ui.ComboBox()
        Me.CBX_CylinderMethod = New Elegant.Ui.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel11 = New Elegant.Ui.Panel()
        Me.CHK_UseShaftDisturb = New Elegant.Ui.CheckBox()
        Me.TXT_ShaftDisturbC = New Elegant.Ui.TextBox()
        Me.PAN_SingleFactorC = New Elegant.Ui.Panel()
        Me.Label5 = New Elegant.Ui.Label()
        Me.TXT_Cdens = New Elegant.Ui.TextBox()
        Me.CBX_Creductions = New Elegant.Ui.ComboBox()
        Me.PANEL_SHAFT_MULTIPLIERS = New Elegant.Ui.Panel()
        Me.Panel15 = New Elegant.Ui.Panel()
        Me.Label15 = New Elegant.Ui.Label()
        Me.Label16 = New Elegant.Ui.Label()
        Me.TXT_MULT_Friction = New Elegant.Ui.TextBox()
        Me.Panel16 = New Elegant.Ui.Panel()
        Me.TXT_MULT_COHESION = New Elegant.Ui.TextBox()
        Me.Label18 = New Elegant.Ui.Label()
        Me.Label19 = New Elegant.Ui.Label()
        Me.CHK_ADD_MULTIPLIERS = New Elegant.Ui.CheckBox()
        Me.Panel12 = New Elegant.Ui.Panel()
        Me.Panel9 = New Elegant.Ui.Panel()
        Me.Label10 = New Elegant.Ui.Label()
        Me.Label11 = New Elegant.Ui.Label()
        Me.TXT_DFRC = New Elegant.Ui.TextBox()
        Me.Label3 = New Elegant.Ui.Label()
        Me.Panel7 = New Elegant.Ui.Panel()
        Me.TXT_DFRP = New Elegant.Ui.TextBox()
        Me.Label9 = New Elegant.Ui.Label()
        Me.Label7 = New Elegant.Ui.Label()
        Me.Label4 = New Elegant.Ui.Label()
        Me.CHK_UseSoilBondsConcrete = New Elegant.Ui.CheckBox()
        Me.CHK_IncludeShaftResistance = New Elegant.Ui.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel13 = New Elegant.Ui.Panel()
        Me.CHK_Distrubance = New Elegant.Ui.CheckBox()
        Me.BTN_DistrurbFactors = New Elegant.Ui.Button()
        Me.CBX_BearingCapacityEQ = New Elegant.Ui.ComboBox()
        Me.CBX_BearingFormula = New Elegant.Ui.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TXT_Describe = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.PAN_DesignTime = New Elegant.Ui.Panel()
        Me.CBX_CORMETHOD = New Elegant.Ui.ComboBox()
        Me.TXT_DesignTime = New Elegant.Ui.TextBox()
        Me.CHK_ExamineCorrosion = New Elegant.Ui.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.CBX_PileSTRmethod = New Elegant.Ui.ComboBox()
        Me.RTXT_Wall_STR_FS = New Elegant.Ui.TextBox()
        Me.CHK_Use_WallFS = New Elegant.Ui.CheckBox()
        Me.TXT_Tieback_FS_STR = New Elegant.Ui.TextBox()
        Me.CHK_Use_Custom_FS_TBSTR = New Elegant.Ui.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.TXT_FS_Bearing = New Elegant.Ui.TextBox()
        Me.TXT_FS_Shaft = New Elegant.Ui.TextBox()
        Me.CHK_UseMobAxialSTR = New Elegant.Ui.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.BTN_PY_Criteria = New Elegant.Ui.Button()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.Panel10 = New Elegant.Ui.Panel()
        Me.Label14 = New Elegant.Ui.Label()
        Me.LAB_DX1 = New Elegant.Ui.Label()
        Me.Label13 = New Elegant.Ui.Label()
        Me.TXT_Settlement_Aeff = New Elegant.Ui.TextBox()
        Me.Label12 = New Elegant.Ui.Label()
        Me.TXT_yMax = New Elegant.Ui.TextBox()
        Me.Label6 = New Elegant.Ui.Label()
        Me.TXT_Rm = New Elegant.Ui.TextBox()
        Me.CHK_SETTLE_USEOPT = New Elegant.Ui.CheckBox()
        Me.PAN_SETTLEMENT = New Elegant.Ui.Panel()
        Me.CHK_Settlement_IncludeCorrosion = New Elegant.Ui.CheckBox()
        Me.CHK_DefineCapfromPY = New Elegant.Ui.CheckBox()
        Me.CHK_PerformSettlement = New Elegant.Ui.CheckBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.CBX_SoilEst_RQD = New Elegant.Ui.ComboBox()
        Me.CHK_Est_OCR_Ko_SPT = New Elegant.Ui.CheckBox()
        Me.CHK_EST_SU_From_SPT = New Elegant.Ui.CheckBox()
        Me.CHK_EST_Esoil_From_SPT = New Elegant.Ui.CheckBox()
        Me.CBX_SPT_Friction = New Elegant.Ui.ComboBox()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Panel18 = New Elegant.Ui.Panel()
        Me.Label17 = New Elegant.Ui.Label()
        Me.TXT_CPT_fs_PercentToUpper = New Elegant.Ui.TextBox()
        Me.CBX_CPT_TipMethod = New Elegant.Ui.ComboBox()
        Me.CBX_CPT_SideMethod = New Elegant.Ui.ComboBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Panel17 = New Elegant.Ui.Panel()
        Me.BTN_CPT_TipAdvanced = New Elegant.Ui.Button()
        Me.CHK_CPT_EstTipProp = New Elegant.Ui.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.PAN_SingleFactorC.SuspendLayout()
        Me.PANEL_SHAFT_MULTIPLIERS.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.PAN_DesignTime.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.PAN_SETTLEMENT.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.Panel18.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.GroupBox4)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 47)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(236, 427)
        Me.Panel1.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CBX_DrilledPile_MethodSideRock)
        Me.GroupBox4.Controls.Add(Me.CBX_CylinderMethod)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(0, 351)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(236, 76)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "3. Side Resistance Method"
        '
        'CBX_DrilledPile_MethodSideRock
        '
        Me.CBX_DrilledPile_MethodSideRock.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_DrilledPile_MethodSideRock.Editable = False
        Me.CBX_DrilledPile_MethodSideRock.FormattingEnabled = False
        Me.CBX_DrilledPile_MethodSideRock.Id = "447763ba-fbd2-4180-afcf-7bc83823e183"
        Me.CBX_DrilledPile_MethodSideRock.InformativenessMinimumLevel = "Elegant.Ui.ComboBoxInformativenessLevel:ComboBoxWithLabel"
        Me.CBX_DrilledPile_MethodSideRock.Items.AddRange(New Object() {"Standard approach, c, and PHI", "Use specified soil bond", "FHWA GEC10 - RQD and Qu"})
        Me.CBX_DrilledPile_MethodSideRock.LabelText = "Rock"
        Me.CBX_DrilledPile_MethodSideRock.Location = New System.Drawing.Point(3, 37)
        Me.CBX_DrilledPile_MethodSideRock.Name = "CBX_DrilledPile_MethodSideRock"
        Me.CBX_DrilledPile_MethodSideRock.ScreenTip.Caption = "Used Boring (Soil Layers)"
        Me.CBX_DrilledPile_MethodSideRock.ScreenTip.Text = "Select or change the used boring (soil layers) for the current design section."
        Me.CBX_DrilledPile_MethodSideRock.Size = New System.Drawing.Size(230, 21)
        Me.CBX_DrilledPile_MethodSideRock.TabIndex = 9
        Me.CBX_DrilledPile_MethodSideRock.TextEditorWidth = 131
        '
        'CBX_CylinderMethod
        '
        Me.CBX_CylinderMethod.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_CylinderMethod.Editable = False
        Me.CBX_CylinderMethod.FormattingEnabled = False
        Me.CBX_CylinderMethod.Id = "be486a4f-ed6e-4dce-a164-391a74248bc5"
        Me.CBX_CylinderMethod.Items.AddRange(New Object() {"Ko: At-rest earth pressures", "Mitsch-Clemence 0.09 e^(0.08 fr)", "FHWA-GEC8 - CFA Piles (N60)", "FHWA-GEC10- Drilled piles, caissons", "AASHTO-Norlund, Driven Piles", "FHWA-GEC8 - CFA (Alt. USA, Mississippi, LA) ", "FHWA-GEC8 - Drilled-In-Displacement"})
        Me.CBX_CylinderMethod.LabelText = "method"
        Me.CBX_CylinderMethod.Location = New System.Drawing.Point(3, 16)
        Me.CBX_CylinderMethod.Name = "CBX_CylinderMethod"
        Me.CBX_CylinderMethod.ScreenTip.Caption = "Used Boring (Soil Layers)"
        Me.CBX_CylinderMethod.ScreenTip.Text = "Select or change the used boring (soil layers) for the current design section."
        Me.CBX_CylinderMethod.Size = New System.Drawing.Size(230, 21)
        Me.CBX_CylinderMethod.TabIndex = 8
        Me.CBX_CylinderMethod.TextEditorWidth = 133
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel11)
        Me.GroupBox2.Controls.Add(Me.PAN_SingleFactorC)
        Me.GroupBox2.Controls.Add(Me.CBX_Creductions)
        Me.GroupBox2.Controls.Add(Me.PANEL_SHAFT_MULTIPLIERS)
        Me.GroupBox2.Controls.Add(Me.CHK_ADD_MULTIPLIERS)
        Me.GroupBox2.Controls.Add(Me.Panel12)
        Me.GroupBox2.Controls.Add(Me.CHK_UseSoilBondsConcrete)
        Me.GroupBox2.Controls.Add(Me.CHK_IncludeShaftResistance)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 90)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(236, 261)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Shaft Resistance"
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.CHK_UseShaftDisturb)
        Me.Panel11.Controls.Add(Me.TXT_ShaftDisturbC)
        Me.Panel11.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel11.Location = New System.Drawing.Point(3, 226)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(230, 24)
        Me.Panel11.TabIndex = 11
        Me.Panel11.Text = "Panel11"
        '
        'CHK_UseShaftDisturb
        '
        Me.CHK_UseShaftDisturb.Id = "f9509c73-0969-4f2a-8641-ddc94a540d4e"
        Me.CHK_UseShaftDisturb.Location = New System.Drawing.Point(2, 2)
        Me.CHK_UseShaftDisturb.Name = "CHK_UseShaftDisturb"
        Me.CHK_UseShaftDisturb.Size = New System.Drawing.Size(160, 21)
        Me.CHK_UseShaftDisturb.TabIndex = 62
        Me.CHK_UseShaftDisturb.Text = "Additional factor at shaft"
        '
        'TXT_ShaftDisturbC
        '
        Me.TXT_ShaftDisturbC.Id = "dcee818c-fb8a-46c5-a8d9-019125ef46c4"
        Me.TXT_ShaftDisturbC.Location = New System.Drawing.Point(176, 2)
        Me.TXT_ShaftDisturbC.Name = "TXT_ShaftDisturbC"
        Me.TXT_ShaftDisturbC.Size = New System.Drawing.Size(47, 21)
        Me.TXT_ShaftDisturbC.TabIndex = 61
        Me.TXT_ShaftDisturbC.Text = "1"
        Me.TXT_ShaftDisturbC.TextEditorWidth = 41
        Me.TXT_ShaftDisturbC.Visible = False
        '
        'PAN_SingleFactorC
        '
        Me.PAN_SingleFactorC.Controls.Add(Me.Label5)
        Me.PAN_SingleFactorC.Controls.Add(Me.TXT_Cdens)
        Me.PAN_SingleFactorC.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SingleFactorC.Location = New System.Drawing.Point(3, 202)
        Me.PAN_SingleFactorC.Name = "PAN_SingleFactorC"
        Me.PAN_SingleFactorC.Size = New System.Drawing.Size(230, 24)
        Me.PAN_SingleFactorC.TabIndex = 10
        Me.PAN_SingleFactorC.Text = "Panel10"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(79, 4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(95, 19)
        Me.Label5.TabIndex = 61
        Me.Label5.Text = "Single factor on c'"
        '
        'TXT_Cdens
        '
        Me.TXT_Cdens.Id = "87f0a6a5-64bb-4fdd-a9cf-291d7bc9d906"
        Me.TXT_Cdens.Location = New System.Drawing.Point(176, 2)
        Me.TXT_Cdens.Name = "TXT_Cdens"
        Me.TXT_Cdens.Size = New System.Drawing.Size(47, 21)
        Me.TXT_Cdens.TabIndex = 60
        Me.TXT_Cdens.Text = "1"
        '
        'CBX_Creductions
        '
        Me.CBX_Creductions.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_Creductions.Editable = False
        Me.CBX_Creductions.FormattingEnabled = False
        Me.CBX_Creductions.Id = "92d9a557-99d4-4827-bf3f-957c7315dad2"
        Me.CBX_Creductions.Items.AddRange(New Object() {"Trilinear c' or Su", "Single Factor", "Hyperbolic", "FHWA GEC8-CFA piles", "FHWA GEC10-Drilled piles, caissons", "FHWA-AASHTO: Driven Piles"})
        Me.CBX_Creductions.LabelText = "Factors on c'"
        Me.CBX_Creductions.Location = New System.Drawing.Point(3, 181)
        Me.CBX_Creductions.Name = "CBX_Creductions"
        Me.CBX_Creductions.ScreenTip.Caption = "Used Boring (Soil Layers)"
        Me.CBX_Creductions.ScreenTip.Text = "Select or change the used boring (soil layers) for the current design section."
        Me.CBX_Creductions.Size = New System.Drawing.Size(230, 21)
        Me.CBX_Creductions.TabIndex = 9
        Me.CBX_Creductions.TextEditorWidth = 133
        '
        'PANEL_SHAFT_MULTIPLIERS
        '
        Me.PANEL_SHAFT_MULTIPLIERS.Controls.Add(Me.Panel15)
        Me.PANEL_SHAFT_MULTIPLIERS.Controls.Add(Me.Panel16)
        Me.PANEL_SHAFT_MULTIPLIERS.Dock = System.Windows.Forms.DockStyle.Top
        Me.PANEL_SHAFT_MULTIPLIERS.Location = New System.Drawing.Point(3, 133)
        Me.PANEL_SHAFT_MULTIPLIERS.Name = "PANEL_SHAFT_MULTIPLIERS"
        Me.PANEL_SHAFT_MULTIPLIERS.Size = New System.Drawing.Size(230, 48)
        Me.PANEL_SHAFT_MULTIPLIERS.TabIndex = 8
        Me.PANEL_SHAFT_MULTIPLIERS.Text = "Panel14"
        Me.PANEL_SHAFT_MULTIPLIERS.Visible = False
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.Label15)
        Me.Panel15.Controls.Add(Me.Label16)
        Me.Panel15.Controls.Add(Me.TXT_MULT_Friction)
        Me.Panel15.Location = New System.Drawing.Point(4, 2)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(164, 24)
        Me.Panel15.TabIndex = 3
        Me.Panel15.Text = "Panel15"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(29, 5)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(65, 19)
        Me.Label15.TabIndex = 58
        Me.Label15.Text = "on friction K"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Symbol", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label16.Location = New System.Drawing.Point(14, 2)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(34, 19)
        Me.Label16.TabIndex = 57
        Me.Label16.Text = "a"
        '
        'TXT_MULT_Friction
        '
        Me.TXT_MULT_Friction.Id = "e092ff6a-0c1d-4de6-bbff-ddbf23d91642"
        Me.TXT_MULT_Friction.Location = New System.Drawing.Point(98, 2)
        Me.TXT_MULT_Friction.Name = "TXT_MULT_Friction"
        Me.TXT_MULT_Friction.Size = New System.Drawing.Size(47, 21)
        Me.TXT_MULT_Friction.TabIndex = 54
        Me.TXT_MULT_Friction.Text = "1"
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.TXT_MULT_COHESION)
        Me.Panel16.Controls.Add(Me.Label18)
        Me.Panel16.Controls.Add(Me.Label19)
        Me.Panel16.Location = New System.Drawing.Point(4, 27)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(164, 24)
        Me.Panel16.TabIndex = 2
        Me.Panel16.Text = "Panel16"
        '
        'TXT_MULT_COHESION
        '
        Me.TXT_MULT_COHESION.Id = "a99c22f2-5372-4b18-8f78-6ba751a15261"
        Me.TXT_MULT_COHESION.Location = New System.Drawing.Point(98, 2)
        Me.TXT_MULT_COHESION.Name = "TXT_MULT_COHESION"
        Me.TXT_MULT_COHESION.Size = New System.Drawing.Size(47, 21)
        Me.TXT_MULT_COHESION.TabIndex = 50
        Me.TXT_MULT_COHESION.Text = "1"
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(31, 7)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(58, 19)
        Me.Label18.TabIndex = 56
        Me.Label18.Text = "on c' or Su"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Symbol", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label19.Location = New System.Drawing.Point(16, 4)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(34, 19)
        Me.Label19.TabIndex = 55
        Me.Label19.Text = "a"
        '
        'CHK_ADD_MULTIPLIERS
        '
        Me.CHK_ADD_MULTIPLIERS.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_ADD_MULTIPLIERS.Id = "338ad2c0-0d4c-402c-9e41-8c09d1828449"
        Me.CHK_ADD_MULTIPLIERS.Location = New System.Drawing.Point(3, 109)
        Me.CHK_ADD_MULTIPLIERS.Name = "CHK_ADD_MULTIPLIERS"
        Me.CHK_ADD_MULTIPLIERS.Size = New System.Drawing.Size(230, 24)
        Me.CHK_ADD_MULTIPLIERS.TabIndex = 7
        Me.CHK_ADD_MULTIPLIERS.Text = "Use additional multipliers"
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.Panel9)
        Me.Panel12.Controls.Add(Me.Panel7)
        Me.Panel12.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel12.Location = New System.Drawing.Point(3, 61)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(230, 48)
        Me.Panel12.TabIndex = 6
        Me.Panel12.Text = "Panel12"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label10)
        Me.Panel9.Controls.Add(Me.Label11)
        Me.Panel9.Controls.Add(Me.TXT_DFRC)
        Me.Panel9.Controls.Add(Me.Label3)
        Me.Panel9.Location = New System.Drawing.Point(4, 2)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(188, 24)
        Me.Panel9.TabIndex = 3
        Me.Panel9.Text = "Panel9"
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(29, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 19)
        Me.Label10.TabIndex = 58
        Me.Label10.Text = "on concrete"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Symbol", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label11.Location = New System.Drawing.Point(14, 2)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(34, 19)
        Me.Label11.TabIndex = 57
        Me.Label11.Text = "d"
        '
        'TXT_DFRC
        '
        Me.TXT_DFRC.Id = "bc80b3f5-c654-44e2-abe0-c7c9086d87bc"
        Me.TXT_DFRC.Location = New System.Drawing.Point(98, 2)
        Me.TXT_DFRC.Name = "TXT_DFRC"
        Me.TXT_DFRC.Size = New System.Drawing.Size(47, 21)
        Me.TXT_DFRC.TabIndex = 54
        Me.TXT_DFRC.Text = "1"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(152, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 19)
        Me.Label3.TabIndex = 53
        Me.Label3.Text = "%"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.TXT_DFRP)
        Me.Panel7.Controls.Add(Me.Label9)
        Me.Panel7.Controls.Add(Me.Label7)
        Me.Panel7.Controls.Add(Me.Label4)
        Me.Panel7.Location = New System.Drawing.Point(4, 27)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(188, 24)
        Me.Panel7.TabIndex = 2
        Me.Panel7.Text = "Panel7"
        '
        'TXT_DFRP
        '
        Me.TXT_DFRP.Id = "3ac4d8b2-97b1-479c-aa85-be396a04a4ff"
        Me.TXT_DFRP.Location = New System.Drawing.Point(98, 2)
        Me.TXT_DFRP.Name = "TXT_DFRP"
        Me.TXT_DFRP.Size = New System.Drawing.Size(47, 21)
        Me.TXT_DFRP.TabIndex = 50
        Me.TXT_DFRP.Text = "1"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(52, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 19)
        Me.Label9.TabIndex = 56
        Me.Label9.Text = "on steel"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Symbol", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label7.Location = New System.Drawing.Point(37, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(34, 19)
        Me.Label7.TabIndex = 55
        Me.Label7.Text = "d"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(150, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(34, 19)
        Me.Label4.TabIndex = 54
        Me.Label4.Text = "%"
        '
        'CHK_UseSoilBondsConcrete
        '
        Me.CHK_UseSoilBondsConcrete.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseSoilBondsConcrete.Id = "4f5474ab-e13c-4661-928c-48c516a5cc1e"
        Me.CHK_UseSoilBondsConcrete.Location = New System.Drawing.Point(3, 40)
        Me.CHK_UseSoilBondsConcrete.Name = "CHK_UseSoilBondsConcrete"
        Me.CHK_UseSoilBondsConcrete.Size = New System.Drawing.Size(230, 21)
        Me.CHK_UseSoilBondsConcrete.TabIndex = 63
        Me.CHK_UseSoilBondsConcrete.Text = "Use soil bonds for capacity in concrete"
        '
        'CHK_IncludeShaftResistance
        '
        Me.CHK_IncludeShaftResistance.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_IncludeShaftResistance.Id = "d1d83f06-b047-4043-9dde-bacbc5705b48"
        Me.CHK_IncludeShaftResistance.Location = New System.Drawing.Point(3, 16)
        Me.CHK_IncludeShaftResistance.Name = "CHK_IncludeShaftResistance"
        Me.CHK_IncludeShaftResistance.Size = New System.Drawing.Size(230, 24)
        Me.CHK_IncludeShaftResistance.TabIndex = 2
        Me.CHK_IncludeShaftResistance.Text = "Include shaft resistance"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel13)
        Me.GroupBox1.Controls.Add(Me.CBX_BearingCapacityEQ)
        Me.GroupBox1.Controls.Add(Me.CBX_BearingFormula)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(236, 90)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Bearing Capacity Methods"
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.CHK_Distrubance)
        Me.Panel13.Controls.Add(Me.BTN_DistrurbFactors)
        Me.Panel13.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel13.Location = New System.Drawing.Point(3, 58)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(230, 22)
        Me.Panel13.TabIndex = 56
        Me.Panel13.Text = "Panel13"
        '
        'CHK_Distrubance
        '
        Me.CHK_Distrubance.Id = "1557a2a1-67b0-4957-9bc4-1f95c320a01e"
        Me.CHK_Distrubance.Location = New System.Drawing.Point(3, -1)
        Me.CHK_Distrubance.Name = "CHK_Distrubance"
        Me.CHK_Distrubance.Size = New System.Drawing.Size(132, 24)
        Me.CHK_Distrubance.TabIndex = 1
        Me.CHK_Distrubance.Text = "Consider disturbance"
        '
        'BTN_DistrurbFactors
        '
        Me.BTN_DistrurbFactors.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_DistrurbFactors.Id = "a2499835-9da1-400d-abfb-8a7b284aa5bf"
        Me.BTN_DistrurbFactors.Location = New System.Drawing.Point(185, 0)
        Me.BTN_DistrurbFactors.Name = "BTN_DistrurbFactors"
        Me.BTN_DistrurbFactors.Size = New System.Drawing.Size(45, 22)
        Me.BTN_DistrurbFactors.TabIndex = 52
        Me.BTN_DistrurbFactors.Text = "Edit"
        Me.BTN_DistrurbFactors.Visible = False
        '
        'CBX_BearingCapacityEQ
        '
        Me.CBX_BearingCapacityEQ.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_BearingCapacityEQ.Editable = False
        Me.CBX_BearingCapacityEQ.FormattingEnabled = False
        Me.CBX_BearingCapacityEQ.Id = "d3afb394-8351-486a-9c08-7440fa886ce9"
        Me.CBX_BearingCapacityEQ.InformativenessMinimumLevel = "Elegant.Ui.ComboBoxInformativenessLevel:ComboBoxWithImageAndLabel"
        Me.CBX_BearingCapacityEQ.Items.AddRange(New Object() {"Vesic 1974", "Meyerhof/Hansen", "SPT values (must assign SPT record)", "CPT log (must assign CPT log and method)"})
        Me.CBX_BearingCapacityEQ.LabelText = "Method"
        Me.CBX_BearingCapacityEQ.Location = New System.Drawing.Point(3, 37)
        Me.CBX_BearingCapacityEQ.Name = "CBX_BearingCapacityEQ"
        Me.CBX_BearingCapacityEQ.ScreenTip.Caption = "Used Boring (Soil Layers)"
        Me.CBX_BearingCapacityEQ.ScreenTip.Text = "Select or change the used boring (soil layers) for the current design section."
        Me.CBX_BearingCapacityEQ.Size = New System.Drawing.Size(230, 21)
        Me.CBX_BearingCapacityEQ.TabIndex = 55
        Me.CBX_BearingCapacityEQ.TextEditorWidth = 111
        '
        'CBX_BearingFormula
        '
        Me.CBX_BearingFormula.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_BearingFormula.Editable = False
        Me.CBX_BearingFormula.FormattingEnabled = False
        Me.CBX_BearingFormula.Id = "e0fc5031-f130-4410-9ae3-1c5e72b017a5"
        Me.CBX_BearingFormula.InformativenessMinimumLevel = "Elegant.Ui.ComboBoxInformativenessLevel:ComboBoxWithImageAndLabel"
        Me.CBX_BearingFormula.Items.AddRange(New Object() {"General: Nc c' + (Nq-1) sv + Ng g  D", "Helicap: Nc c' + Nq sv", "HeliCap: Nc c' + Nq sv (when PHI>0) ", "FHWA GEC8-CFA piles: Nc* c' + Nq sv", "FHWA GEC10-Drilled piles: Nc* + Nq sv", "AASHTO Driven: Norlund aT sands", "User defined values from Adv. soil tab"})
        Me.CBX_BearingFormula.LabelText = "Equation"
        Me.CBX_BearingFormula.Location = New System.Drawing.Point(3, 16)
        Me.CBX_BearingFormula.Name = "CBX_BearingFormula"
        Me.CBX_BearingFormula.ScreenTip.Caption = "Used Boring (Soil Layers)"
        Me.CBX_BearingFormula.ScreenTip.Text = "Select or change the used boring (soil layers) for the current design section."
        Me.CBX_BearingFormula.Size = New System.Drawing.Size(230, 21)
        Me.CBX_BearingFormula.TabIndex = 57
        Me.CBX_BearingFormula.TextEditorWidth = 111
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TXT_Describe)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(1064, 47)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "A: Pile Analysis Profile"
        '
        'TXT_Describe
        '
        Me.TXT_Describe.Location = New System.Drawing.Point(12, 18)
        Me.TXT_Describe.Name = "TXT_Describe"
        Me.TXT_Describe.ReadOnly = True
        Me.TXT_Describe.Size = New System.Drawing.Size(306, 20)
        Me.TXT_Describe.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 474)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1064, 34)
        Me.Panel3.TabIndex = 82
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "31bc9279-cb09-48e3-ac8e-a33c75c790c5"
        Me.BTNOk.Location = New System.Drawing.Point(895, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(970, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "df40a2ae-f59d-4c47-82fd-ce975506efab"
        Me.BTNCancel.Location = New System.Drawing.Point(989, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.GroupBox9)
        Me.GroupBox5.Controls.Add(Me.GroupBox8)
        Me.GroupBox5.Controls.Add(Me.GroupBox7)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox5.Location = New System.Drawing.Point(244, 47)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(223, 427)
        Me.GroupBox5.TabIndex = 83
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "4. Design"
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.PAN_DesignTime)
        Me.GroupBox9.Controls.Add(Me.CHK_ExamineCorrosion)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox9.Location = New System.Drawing.Point(3, 244)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(217, 95)
        Me.GroupBox9.TabIndex = 2
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "4.c: Design Life"
        '
        'PAN_DesignTime
        '
        Me.PAN_DesignTime.Controls.Add(Me.CBX_CORMETHOD)
        Me.PAN_DesignTime.Controls.Add(Me.TXT_DesignTime)
        Me.PAN_DesignTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_DesignTime.Location = New System.Drawing.Point(3, 40)
        Me.PAN_DesignTime.Name = "PAN_DesignTime"
        Me.PAN_DesignTime.Size = New System.Drawing.Size(211, 48)
        Me.PAN_DesignTime.TabIndex = 3
        Me.PAN_DesignTime.Text = "Panel10"
        Me.PAN_DesignTime.Visible = False
        '
        'CBX_CORMETHOD
        '
        Me.CBX_CORMETHOD.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_CORMETHOD.Editable = False
        Me.CBX_CORMETHOD.FormattingEnabled = False
        Me.CBX_CORMETHOD.Id = "0fa79888-873a-4967-ba9f-f29455990869"
        Me.CBX_CORMETHOD.Items.AddRange(New Object() {"ICC Method AC355", "AASHTO 2004"})
        Me.CBX_CORMETHOD.LabelText = "Method"
        Me.CBX_CORMETHOD.Location = New System.Drawing.Point(0, 21)
        Me.CBX_CORMETHOD.Name = "CBX_CORMETHOD"
        Me.CBX_CORMETHOD.Size = New System.Drawing.Size(211, 21)
        Me.CBX_CORMETHOD.TabIndex = 2
        Me.CBX_CORMETHOD.TextEditorWidth = 153
        '
        'TXT_DesignTime
        '
        Me.TXT_DesignTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_DesignTime.Id = "db5f45a5-81bf-4eb3-b9aa-51cfc7fe850d"
        Me.TXT_DesignTime.LabelText = "Design time (years)"
        Me.TXT_DesignTime.Location = New System.Drawing.Point(0, 0)
        Me.TXT_DesignTime.Name = "TXT_DesignTime"
        Me.TXT_DesignTime.Size = New System.Drawing.Size(211, 21)
        Me.TXT_DesignTime.TabIndex = 0
        Me.TXT_DesignTime.Text = "10"
        Me.TXT_DesignTime.TextEditorWidth = 113
        '
        'CHK_ExamineCorrosion
        '
        Me.CHK_ExamineCorrosion.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_ExamineCorrosion.Id = "a101955c-e7d2-4033-b636-6a2bb9d9b200"
        Me.CHK_ExamineCorrosion.Location = New System.Drawing.Point(3, 16)
        Me.CHK_ExamineCorrosion.Name = "CHK_ExamineCorrosion"
        Me.CHK_ExamineCorrosion.Size = New System.Drawing.Size(211, 24)
        Me.CHK_ExamineCorrosion.TabIndex = 2
        Me.CHK_ExamineCorrosion.Text = "Examine corrosion effects"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.CBX_PileSTRmethod)
        Me.GroupBox8.Controls.Add(Me.RTXT_Wall_STR_FS)
        Me.GroupBox8.Controls.Add(Me.CHK_Use_WallFS)
        Me.GroupBox8.Controls.Add(Me.TXT_Tieback_FS_STR)
        Me.GroupBox8.Controls.Add(Me.CHK_Use_Custom_FS_TBSTR)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox8.Location = New System.Drawing.Point(3, 106)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(217, 138)
        Me.GroupBox8.TabIndex = 1
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "4.b: Structural Design"
        '
        'CBX_PileSTRmethod
        '
        Me.CBX_PileSTRmethod.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_PileSTRmethod.Editable = False
        Me.CBX_PileSTRmethod.FormattingEnabled = False
        Me.CBX_PileSTRmethod.Id = "ca6a897b-adbc-4f08-bd9a-52492f68688e"
        Me.CBX_PileSTRmethod.LabelText = "Method"
        Me.CBX_PileSTRmethod.Location = New System.Drawing.Point(3, 106)
        Me.CBX_PileSTRmethod.Name = "CBX_PileSTRmethod"
        Me.CBX_PileSTRmethod.Size = New System.Drawing.Size(211, 21)
        Me.CBX_PileSTRmethod.TabIndex = 12
        Me.CBX_PileSTRmethod.TextEditorWidth = 153
        '
        'RTXT_Wall_STR_FS
        '
        Me.RTXT_Wall_STR_FS.Dock = System.Windows.Forms.DockStyle.Top
        Me.RTXT_Wall_STR_FS.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold)
        Me.RTXT_Wall_STR_FS.Id = "02000882-d55b-4901-8c8b-cd35ce6f4214"
        Me.RTXT_Wall_STR_FS.LabelText = "Safety Factor"
        Me.RTXT_Wall_STR_FS.Location = New System.Drawing.Point(3, 85)
        Me.RTXT_Wall_STR_FS.Name = "RTXT_Wall_STR_FS"
        Me.RTXT_Wall_STR_FS.ScreenTip.Caption = "Wall STR Safety Factor"
        Me.RTXT_Wall_STR_FS.ScreenTip.Text = resources.GetString("RTXT_Wall_STR_FS.ScreenTip.Text")
        Me.RTXT_Wall_STR_FS.Size = New System.Drawing.Size(211, 21)
        Me.RTXT_Wall_STR_FS.TabIndex = 11
        Me.RTXT_Wall_STR_FS.Text = "1"
        Me.RTXT_Wall_STR_FS.TextEditorWidth = 135
        Me.RTXT_Wall_STR_FS.Visible = False
        '
        'CHK_Use_WallFS
        '
        Me.CHK_Use_WallFS.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Use_WallFS.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold)
        Me.CHK_Use_WallFS.Id = "6b9d5b60-0c9a-4f85-8789-b38da06291a9"
        Me.CHK_Use_WallFS.Location = New System.Drawing.Point(3, 61)
        Me.CHK_Use_WallFS.Name = "CHK_Use_WallFS"
        Me.CHK_Use_WallFS.ScreenTip.Caption = "Divide Wall Ultimate Capacity"
        Me.CHK_Use_WallFS.ScreenTip.Text = resources.GetString("CHK_Use_WallFS.ScreenTip.Text")
        Me.CHK_Use_WallFS.Size = New System.Drawing.Size(211, 24)
        Me.CHK_Use_WallFS.TabIndex = 10
        Me.CHK_Use_WallFS.Text = "Adjust ultimate STR capacity by FS"
        '
        'TXT_Tieback_FS_STR
        '
        Me.TXT_Tieback_FS_STR.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_Tieback_FS_STR.Enabled = False
        Me.TXT_Tieback_FS_STR.Id = "7f1f0944-9bd1-49f8-843c-285d4f85a7e3"
        Me.TXT_Tieback_FS_STR.LabelText = "STR.des"
        Me.TXT_Tieback_FS_STR.Location = New System.Drawing.Point(3, 40)
        Me.TXT_Tieback_FS_STR.Name = "TXT_Tieback_FS_STR"
        Me.TXT_Tieback_FS_STR.ScreenTip.Caption = "Steel design material factor"
        Me.TXT_Tieback_FS_STR.ScreenTip.Text = resources.GetString("TXT_Tieback_FS_STR.ScreenTip.Text")
        Me.TXT_Tieback_FS_STR.Size = New System.Drawing.Size(211, 21)
        Me.TXT_Tieback_FS_STR.TabIndex = 8
        Me.TXT_Tieback_FS_STR.Text = "0.6"
        Me.TXT_Tieback_FS_STR.TextEditorWidth = 160
        Me.TXT_Tieback_FS_STR.Visible = False
        '
        'CHK_Use_Custom_FS_TBSTR
        '
        Me.CHK_Use_Custom_FS_TBSTR.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Use_Custom_FS_TBSTR.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold)
        Me.CHK_Use_Custom_FS_TBSTR.Id = "9d78cbbf-73f7-4146-b2bf-3912d0cc50e5"
        Me.CHK_Use_Custom_FS_TBSTR.Location = New System.Drawing.Point(3, 16)
        Me.CHK_Use_Custom_FS_TBSTR.Name = "CHK_Use_Custom_FS_TBSTR"
        Me.CHK_Use_Custom_FS_TBSTR.ScreenTip.Caption = "Tieback Pullout Resistance"
        Me.CHK_Use_Custom_FS_TBSTR.ScreenTip.Text = "Select this option to use one factor to divide the ultimate pullout resistance of " & _
    "all tiebacks and calculate the permissible anchor load. Please see the theory man" & _
    "ual"
        Me.CHK_Use_Custom_FS_TBSTR.Size = New System.Drawing.Size(211, 24)
        Me.CHK_Use_Custom_FS_TBSTR.TabIndex = 9
        Me.CHK_Use_Custom_FS_TBSTR.Text = "Custom STR"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.TXT_FS_Bearing)
        Me.GroupBox7.Controls.Add(Me.TXT_FS_Shaft)
        Me.GroupBox7.Controls.Add(Me.CHK_UseMobAxialSTR)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox7.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(217, 90)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "4.a: Geotechnical Safety Factors"
        '
        'TXT_FS_Bearing
        '
        Me.TXT_FS_Bearing.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_FS_Bearing.Id = "b4620147-0a32-476e-9314-927eebc4406d"
        Me.TXT_FS_Bearing.InformativenessMinimumLevel = "Elegant.Ui.TextBoxInformativenessLevel:TextBoxWithImageAndLabel"
        Me.TXT_FS_Bearing.LabelText = "Safety Factor Bearing"
        Me.TXT_FS_Bearing.Location = New System.Drawing.Point(3, 61)
        Me.TXT_FS_Bearing.MinimumSize = New System.Drawing.Size(130, 22)
        Me.TXT_FS_Bearing.Name = "TXT_FS_Bearing"
        Me.TXT_FS_Bearing.ScreenTip.Caption = "Geotechnical Safety Factor on Tiebacks"
        Me.TXT_FS_Bearing.ScreenTip.Text = "This factor is used to divide the ultimate pullout resistance of tiebacks and thi" & _
    "s way get the permissible anchor load. Please see the theory manual."
        Me.TXT_FS_Bearing.Size = New System.Drawing.Size(211, 22)
        Me.TXT_FS_Bearing.TabIndex = 10
        Me.TXT_FS_Bearing.Text = "1"
        '
        'TXT_FS_Shaft
        '
        Me.TXT_FS_Shaft.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_FS_Shaft.Id = "63f63d58-9e57-494d-b35e-51854a154663"
        Me.TXT_FS_Shaft.InformativenessMinimumLevel = "Elegant.Ui.TextBoxInformativenessLevel:TextBoxWithImageAndLabel"
        Me.TXT_FS_Shaft.LabelText = "Safety Factor Shaft"
        Me.TXT_FS_Shaft.Location = New System.Drawing.Point(3, 40)
        Me.TXT_FS_Shaft.MinimumSize = New System.Drawing.Size(130, 22)
        Me.TXT_FS_Shaft.Name = "TXT_FS_Shaft"
        Me.TXT_FS_Shaft.ScreenTip.Caption = "Geotechnical Safety Factor on Tiebacks"
        Me.TXT_FS_Shaft.ScreenTip.Text = "This factor is used to divide the ultimate pullout resistance of tiebacks and thi" & _
    "s way get the permissible anchor load. Please see the theory manual."
        Me.TXT_FS_Shaft.Size = New System.Drawing.Size(211, 21)
        Me.TXT_FS_Shaft.TabIndex = 9
        Me.TXT_FS_Shaft.Text = "1"
        Me.TXT_FS_Shaft.TextEditorWidth = 111
        '
        'CHK_UseMobAxialSTR
        '
        Me.CHK_UseMobAxialSTR.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_UseMobAxialSTR.Id = "be5cfbea-e69a-4ba0-ad45-92c1d12ee4cc"
        Me.CHK_UseMobAxialSTR.Location = New System.Drawing.Point(3, 16)
        Me.CHK_UseMobAxialSTR.Name = "CHK_UseMobAxialSTR"
        Me.CHK_UseMobAxialSTR.Size = New System.Drawing.Size(211, 24)
        Me.CHK_UseMobAxialSTR.TabIndex = 11
        Me.CHK_UseMobAxialSTR.Text = "Use mob. axial for STR checks"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Location = New System.Drawing.Point(236, 47)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(8, 427)
        Me.Panel2.TabIndex = 84
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel4.Location = New System.Drawing.Point(467, 47)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(8, 427)
        Me.Panel4.TabIndex = 85
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.BTN_PY_Criteria)
        Me.GroupBox6.Controls.Add(Me.GroupBox10)
        Me.GroupBox6.Controls.Add(Me.CHK_SETTLE_USEOPT)
        Me.GroupBox6.Controls.Add(Me.PAN_SETTLEMENT)
        Me.GroupBox6.Controls.Add(Me.CHK_PerformSettlement)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox6.Location = New System.Drawing.Point(475, 47)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(318, 427)
        Me.GroupBox6.TabIndex = 86
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "5. Settlement Analysis"
        '
        'BTN_PY_Criteria
        '
        Me.BTN_PY_Criteria.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_PY_Criteria.Id = "ce2ba79f-00dd-49ca-bbc4-59cfccb1bfbf"
        Me.BTN_PY_Criteria.LargeImages.Images.AddRange(New Elegant.Ui.ControlImage() {New Elegant.Ui.ControlImage("Normal", CType(resources.GetObject("BTN_PY_Criteria.LargeImages.Images"), System.Drawing.Image))})
        Me.BTN_PY_Criteria.Location = New System.Drawing.Point(3, 202)
        Me.BTN_PY_Criteria.Name = "BTN_PY_Criteria"
        Me.BTN_PY_Criteria.Size = New System.Drawing.Size(312, 53)
        Me.BTN_PY_Criteria.TabIndex = 61
        Me.BTN_PY_Criteria.Text = "Edit pile settlement acceptance criteria"
        Me.BTN_PY_Criteria.WordWrap = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.Panel10)
        Me.GroupBox10.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox10.Location = New System.Drawing.Point(3, 111)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(312, 91)
        Me.GroupBox10.TabIndex = 3
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "5.a: Settlement Est. Parameters"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.Label14)
        Me.Panel10.Controls.Add(Me.LAB_DX1)
        Me.Panel10.Controls.Add(Me.Label13)
        Me.Panel10.Controls.Add(Me.TXT_Settlement_Aeff)
        Me.Panel10.Controls.Add(Me.Label12)
        Me.Panel10.Controls.Add(Me.TXT_yMax)
        Me.Panel10.Controls.Add(Me.Label6)
        Me.Panel10.Controls.Add(Me.TXT_Rm)
        Me.Panel10.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel10.Location = New System.Drawing.Point(3, 16)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(306, 72)
        Me.Panel10.TabIndex = 1
        Me.Panel10.Text = "Panel10"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(263, 48)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(40, 16)
        Me.Label14.TabIndex = 7
        Me.Label14.Text = "%"
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(263, 28)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(46, 17)
        Me.LAB_DX1.TabIndex = 6
        Me.LAB_DX1.Text = "Label14"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(0, 48)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(212, 18)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "Effective area percentage factor Aeff"
        Me.Label13.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Settlement_Aeff
        '
        Me.TXT_Settlement_Aeff.Id = "59654229-747c-44c9-8504-c9744993b9dd"
        Me.TXT_Settlement_Aeff.Location = New System.Drawing.Point(217, 46)
        Me.TXT_Settlement_Aeff.Name = "TXT_Settlement_Aeff"
        Me.TXT_Settlement_Aeff.Size = New System.Drawing.Size(44, 21)
        Me.TXT_Settlement_Aeff.TabIndex = 4
        Me.TXT_Settlement_Aeff.Text = "1"
        Me.TXT_Settlement_Aeff.TextEditorWidth = 38
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(0, 27)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(212, 18)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Maximum settlement yMax"
        Me.Label12.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_yMax
        '
        Me.TXT_yMax.Id = "e8a3f241-c405-482f-9dc2-6bd8f8f77070"
        Me.TXT_yMax.Location = New System.Drawing.Point(217, 25)
        Me.TXT_yMax.Name = "TXT_yMax"
        Me.TXT_yMax.Size = New System.Drawing.Size(44, 21)
        Me.TXT_yMax.TabIndex = 2
        Me.TXT_yMax.Text = "1"
        Me.TXT_yMax.TextEditorWidth = 38
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(0, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(212, 18)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Inflection factor for shaft response Rm"
        Me.Label6.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Rm
        '
        Me.TXT_Rm.Id = "98885326-4b7a-40a4-bb96-8ab77536fc71"
        Me.TXT_Rm.Location = New System.Drawing.Point(217, 3)
        Me.TXT_Rm.Name = "TXT_Rm"
        Me.TXT_Rm.Size = New System.Drawing.Size(44, 21)
        Me.TXT_Rm.TabIndex = 0
        Me.TXT_Rm.Text = "1"
        Me.TXT_Rm.TextEditorWidth = 38
        '
        'CHK_SETTLE_USEOPT
        '
        Me.CHK_SETTLE_USEOPT.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_SETTLE_USEOPT.Id = "1c6a6b8a-18ff-428d-82c1-8478638e87b8"
        Me.CHK_SETTLE_USEOPT.Location = New System.Drawing.Point(3, 87)
        Me.CHK_SETTLE_USEOPT.Name = "CHK_SETTLE_USEOPT"
        Me.CHK_SETTLE_USEOPT.Size = New System.Drawing.Size(312, 24)
        Me.CHK_SETTLE_USEOPT.TabIndex = 2
        Me.CHK_SETTLE_USEOPT.Text = "Use when optimizing length"
        '
        'PAN_SETTLEMENT
        '
        Me.PAN_SETTLEMENT.Controls.Add(Me.CHK_Settlement_IncludeCorrosion)
        Me.PAN_SETTLEMENT.Controls.Add(Me.CHK_DefineCapfromPY)
        Me.PAN_SETTLEMENT.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_SETTLEMENT.Location = New System.Drawing.Point(3, 40)
        Me.PAN_SETTLEMENT.Name = "PAN_SETTLEMENT"
        Me.PAN_SETTLEMENT.Size = New System.Drawing.Size(312, 47)
        Me.PAN_SETTLEMENT.TabIndex = 1
        Me.PAN_SETTLEMENT.Text = "Panel10"
        Me.PAN_SETTLEMENT.Visible = False
        '
        'CHK_Settlement_IncludeCorrosion
        '
        Me.CHK_Settlement_IncludeCorrosion.Id = "2a5f39e7-608e-4aba-8387-f9b2312654dc"
        Me.CHK_Settlement_IncludeCorrosion.Location = New System.Drawing.Point(3, 22)
        Me.CHK_Settlement_IncludeCorrosion.Name = "CHK_Settlement_IncludeCorrosion"
        Me.CHK_Settlement_IncludeCorrosion.Size = New System.Drawing.Size(250, 21)
        Me.CHK_Settlement_IncludeCorrosion.TabIndex = 1
        Me.CHK_Settlement_IncludeCorrosion.Text = "Include corrosion effects in PY response"
        '
        'CHK_DefineCapfromPY
        '
        Me.CHK_DefineCapfromPY.Id = "28f8de37-47a4-4538-9893-eec30b1a5244"
        Me.CHK_DefineCapfromPY.Location = New System.Drawing.Point(3, 1)
        Me.CHK_DefineCapfromPY.Name = "CHK_DefineCapfromPY"
        Me.CHK_DefineCapfromPY.Size = New System.Drawing.Size(250, 21)
        Me.CHK_DefineCapfromPY.TabIndex = 0
        Me.CHK_DefineCapfromPY.Text = "Calculate design capacity from PY response"
        '
        'CHK_PerformSettlement
        '
        Me.CHK_PerformSettlement.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_PerformSettlement.Id = "19240a4b-e2f6-45bc-9008-ba378a93dfb5"
        Me.CHK_PerformSettlement.Location = New System.Drawing.Point(3, 16)
        Me.CHK_PerformSettlement.Name = "CHK_PerformSettlement"
        Me.CHK_PerformSettlement.Size = New System.Drawing.Size(312, 24)
        Me.CHK_PerformSettlement.TabIndex = 0
        Me.CHK_PerformSettlement.Text = "Perform settlement analysis"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel5.Location = New System.Drawing.Point(793, 47)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(8, 427)
        Me.Panel5.TabIndex = 87
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.GroupBox13)
        Me.GroupBox11.Controls.Add(Me.GroupBox12)
        Me.GroupBox11.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox11.Location = New System.Drawing.Point(801, 47)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(260, 427)
        Me.GroupBox11.TabIndex = 88
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "6. Soil Estimation Options"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.CBX_SoilEst_RQD)
        Me.GroupBox13.Controls.Add(Me.CHK_Est_OCR_Ko_SPT)
        Me.GroupBox13.Controls.Add(Me.CHK_EST_SU_From_SPT)
        Me.GroupBox13.Controls.Add(Me.CHK_EST_Esoil_From_SPT)
        Me.GroupBox13.Controls.Add(Me.CBX_SPT_Friction)
        Me.GroupBox13.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox13.Location = New System.Drawing.Point(3, 183)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(254, 136)
        Me.GroupBox13.TabIndex = 1
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "6.b: SPT Methods"
        '
        'CBX_SoilEst_RQD
        '
        Me.CBX_SoilEst_RQD.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_SoilEst_RQD.Editable = False
        Me.CBX_SoilEst_RQD.FormattingEnabled = False
        Me.CBX_SoilEst_RQD.Id = "56552670-0baf-42a9-8c6f-0e222db53463"
        Me.CBX_SoilEst_RQD.Items.AddRange(New Object() {"Use rock defined data", "Low values from record", "Exact value from record"})
        Me.CBX_SoilEst_RQD.LabelText = "RQD"
        Me.CBX_SoilEst_RQD.Location = New System.Drawing.Point(3, 100)
        Me.CBX_SoilEst_RQD.Name = "CBX_SoilEst_RQD"
        Me.CBX_SoilEst_RQD.Size = New System.Drawing.Size(248, 21)
        Me.CBX_SoilEst_RQD.TabIndex = 14
        Me.CBX_SoilEst_RQD.TextEditorWidth = 202
        '
        'CHK_Est_OCR_Ko_SPT
        '
        Me.CHK_Est_OCR_Ko_SPT.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Est_OCR_Ko_SPT.Id = "93277eca-095d-4853-9f52-979ab93d43a5"
        Me.CHK_Est_OCR_Ko_SPT.Location = New System.Drawing.Point(3, 79)
        Me.CHK_Est_OCR_Ko_SPT.Name = "CHK_Est_OCR_Ko_SPT"
        Me.CHK_Est_OCR_Ko_SPT.Size = New System.Drawing.Size(248, 21)
        Me.CHK_Est_OCR_Ko_SPT.TabIndex = 13
        Me.CHK_Est_OCR_Ko_SPT.Text = "Estimate OCR-Ko (sands, silts, gravels)"
        '
        'CHK_EST_SU_From_SPT
        '
        Me.CHK_EST_SU_From_SPT.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_EST_SU_From_SPT.Id = "19112b4d-b996-4fd6-bbfc-a8098e05200c"
        Me.CHK_EST_SU_From_SPT.Location = New System.Drawing.Point(3, 58)
        Me.CHK_EST_SU_From_SPT.Name = "CHK_EST_SU_From_SPT"
        Me.CHK_EST_SU_From_SPT.Size = New System.Drawing.Size(248, 21)
        Me.CHK_EST_SU_From_SPT.TabIndex = 12
        Me.CHK_EST_SU_From_SPT.Text = "Estimate Su (clays only)"
        '
        'CHK_EST_Esoil_From_SPT
        '
        Me.CHK_EST_Esoil_From_SPT.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_EST_Esoil_From_SPT.Id = "435369aa-13ab-4301-91d6-50f81e442cd4"
        Me.CHK_EST_Esoil_From_SPT.Location = New System.Drawing.Point(3, 37)
        Me.CHK_EST_Esoil_From_SPT.Name = "CHK_EST_Esoil_From_SPT"
        Me.CHK_EST_Esoil_From_SPT.Size = New System.Drawing.Size(248, 21)
        Me.CHK_EST_Esoil_From_SPT.TabIndex = 11
        Me.CHK_EST_Esoil_From_SPT.Text = "Estimate soil Elasticity"
        '
        'CBX_SPT_Friction
        '
        Me.CBX_SPT_Friction.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_SPT_Friction.Editable = False
        Me.CBX_SPT_Friction.FormattingEnabled = False
        Me.CBX_SPT_Friction.Id = "3974aa4e-9c0e-4408-97f0-e227acb0fa09"
        Me.CBX_SPT_Friction.Items.AddRange(New Object() {"From soil type defined properties", "SPT record  (Perko)", "SPT record (triaxial compression friction)", "SPT record Kullhawy-Chen 2007 (GEC10)", "SPT record Peck", "SPT record - Pilot Database Benchmark"})
        Me.CBX_SPT_Friction.LabelText = "Friction angle"
        Me.CBX_SPT_Friction.Location = New System.Drawing.Point(3, 16)
        Me.CBX_SPT_Friction.Name = "CBX_SPT_Friction"
        Me.CBX_SPT_Friction.Size = New System.Drawing.Size(248, 21)
        Me.CBX_SPT_Friction.TabIndex = 9
        Me.CBX_SPT_Friction.TextEditorWidth = 163
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Panel18)
        Me.GroupBox12.Controls.Add(Me.CBX_CPT_TipMethod)
        Me.GroupBox12.Controls.Add(Me.CBX_CPT_SideMethod)
        Me.GroupBox12.Controls.Add(Me.Panel6)
        Me.GroupBox12.Controls.Add(Me.Panel17)
        Me.GroupBox12.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox12.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(254, 167)
        Me.GroupBox12.TabIndex = 0
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "6.a: CPT Methods"
        '
        'Panel18
        '
        Me.Panel18.Controls.Add(Me.Label17)
        Me.Panel18.Controls.Add(Me.TXT_CPT_fs_PercentToUpper)
        Me.Panel18.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel18.Location = New System.Drawing.Point(3, 116)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(248, 24)
        Me.Panel18.TabIndex = 11
        Me.Panel18.Text = "Panel10"
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(0, 3)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(134, 19)
        Me.Label17.TabIndex = 61
        Me.Label17.Text = "% Closer to upper limit"
        Me.Label17.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CPT_fs_PercentToUpper
        '
        Me.TXT_CPT_fs_PercentToUpper.Id = "e5927afb-377b-4f0d-8dbf-4c4fca75c75f"
        Me.TXT_CPT_fs_PercentToUpper.Location = New System.Drawing.Point(139, 3)
        Me.TXT_CPT_fs_PercentToUpper.Name = "TXT_CPT_fs_PercentToUpper"
        Me.TXT_CPT_fs_PercentToUpper.Size = New System.Drawing.Size(47, 21)
        Me.TXT_CPT_fs_PercentToUpper.TabIndex = 60
        Me.TXT_CPT_fs_PercentToUpper.Text = "1"
        '
        'CBX_CPT_TipMethod
        '
        Me.CBX_CPT_TipMethod.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_CPT_TipMethod.Editable = False
        Me.CBX_CPT_TipMethod.FormattingEnabled = False
        Me.CBX_CPT_TipMethod.Id = "a6627c39-ff5d-44d2-841a-1131e5928b91"
        Me.CBX_CPT_TipMethod.Items.AddRange(New Object() {"Est. soil properties", "LPC method (driven)", "FHWA GEC8 (CFA-DD piles)", "EC7 Part 2 Methods", "LCPC 1982 (all pile types)", "Elsami-Fellenius 1997"})
        Me.CBX_CPT_TipMethod.LabelText = "Tip methods"
        Me.CBX_CPT_TipMethod.Location = New System.Drawing.Point(3, 95)
        Me.CBX_CPT_TipMethod.Name = "CBX_CPT_TipMethod"
        Me.CBX_CPT_TipMethod.Size = New System.Drawing.Size(248, 21)
        Me.CBX_CPT_TipMethod.TabIndex = 12
        Me.CBX_CPT_TipMethod.TextEditorWidth = 168
        '
        'CBX_CPT_SideMethod
        '
        Me.CBX_CPT_SideMethod.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_CPT_SideMethod.Editable = False
        Me.CBX_CPT_SideMethod.FormattingEnabled = False
        Me.CBX_CPT_SideMethod.Id = "9bcc52c5-4a83-46fe-9903-400a8c492795"
        Me.CBX_CPT_SideMethod.Items.AddRange(New Object() {"Est. soil properties", "LPC method (driven)", "FHWA GEC8 (CFA-DD piles)", "EC7 Part 2 Methods", "LCPC 1982 (all pile types)", "Elsami-Fellenius 1997"})
        Me.CBX_CPT_SideMethod.LabelText = "Side methods"
        Me.CBX_CPT_SideMethod.Location = New System.Drawing.Point(3, 74)
        Me.CBX_CPT_SideMethod.Name = "CBX_CPT_SideMethod"
        Me.CBX_CPT_SideMethod.ScreenTip.Caption = "Used Boring (Soil Layers)"
        Me.CBX_CPT_SideMethod.ScreenTip.Text = "Select or change the used boring (soil layers) for the current design section."
        Me.CBX_CPT_SideMethod.Size = New System.Drawing.Size(248, 21)
        Me.CBX_CPT_SideMethod.TabIndex = 10
        Me.CBX_CPT_SideMethod.TextEditorWidth = 162
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(3, 64)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(248, 10)
        Me.Panel6.TabIndex = 7
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.BTN_CPT_TipAdvanced)
        Me.Panel17.Controls.Add(Me.CHK_CPT_EstTipProp)
        Me.Panel17.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel17.Location = New System.Drawing.Point(3, 16)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(248, 48)
        Me.Panel17.TabIndex = 6
        Me.Panel17.Text = "Panel17"
        '
        'BTN_CPT_TipAdvanced
        '
        Me.BTN_CPT_TipAdvanced.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_CPT_TipAdvanced.Id = "e62d3f17-b9e5-4e1b-bedc-89177bf43327"
        Me.BTN_CPT_TipAdvanced.Location = New System.Drawing.Point(0, 26)
        Me.BTN_CPT_TipAdvanced.Name = "BTN_CPT_TipAdvanced"
        Me.BTN_CPT_TipAdvanced.Size = New System.Drawing.Size(248, 22)
        Me.BTN_CPT_TipAdvanced.TabIndex = 9
        Me.BTN_CPT_TipAdvanced.Text = "Advanced tip options"
        '
        'CHK_CPT_EstTipProp
        '
        Me.CHK_CPT_EstTipProp.Id = "abcf12e9-a77b-42ec-8a9c-6c2be9133eda"
        Me.CHK_CPT_EstTipProp.Location = New System.Drawing.Point(0, 0)
        Me.CHK_CPT_EstTipProp.Name = "CHK_CPT_EstTipProp"
        Me.CHK_CPT_EstTipProp.Size = New System.Drawing.Size(129, 24)
        Me.CHK_CPT_EstTipProp.TabIndex = 8
        Me.CHK_CPT_EstTipProp.Text = "Est. properties for tip"
        '
        'FRM_PileAnalysisSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1064, 508)
        Me.Controls.Add(Me.GroupBox11)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_PileAnalysisSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Pile Analysis Settings"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.PAN_SingleFactorC.ResumeLayout(False)
        Me.PAN_SingleFactorC.PerformLayout()
        Me.PANEL_SHAFT_MULTIPLIERS.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.PAN_DesignTime.ResumeLayout(False)
        Me.PAN_DesignTime.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.PAN_SETTLEMENT.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.Panel18.ResumeLayout(False)
        Me.Panel18.PerformLayout()
        Me.Panel17.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel13 As Elegant.Ui.Panel
    Friend WithEvents CHK_Distrubance As Elegant.Ui.CheckBox
    Friend WithEvents BTN_DistrurbFactors As Elegant.Ui.Button
    Friend WithEvents CBX_BearingCapacityEQ As Elegant.Ui.ComboBox
    Friend WithEvents CBX_BearingFormula As Elegant.Ui.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel12 As Elegant.Ui.Panel
    Friend WithEvents Panel9 As Elegant.Ui.Panel
    Friend WithEvents Label10 As Elegant.Ui.Label
    Friend WithEvents Label11 As Elegant.Ui.Label
    Friend WithEvents TXT_DFRC As Elegant.Ui.TextBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents Panel7 As Elegant.Ui.Panel
    Friend WithEvents TXT_DFRP As Elegant.Ui.TextBox
    Friend WithEvents Label9 As Elegant.Ui.Label
    Friend WithEvents Label7 As Elegant.Ui.Label
    Friend WithEvents Label4 As Elegant.Ui.Label
    Friend WithEvents CHK_IncludeShaftResistance As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents PANEL_SHAFT_MULTIPLIERS As Elegant.Ui.Panel
    Friend WithEvents Panel15 As Elegant.Ui.Panel
    Friend WithEvents Label15 As Elegant.Ui.Label
    Friend WithEvents Label16 As Elegant.Ui.Label
    Friend WithEvents TXT_MULT_Friction As Elegant.Ui.TextBox
    Friend WithEvents Panel16 As Elegant.Ui.Panel
    Friend WithEvents TXT_MULT_COHESION As Elegant.Ui.TextBox
    Friend WithEvents Label18 As Elegant.Ui.Label
    Friend WithEvents Label19 As Elegant.Ui.Label
    Friend WithEvents CHK_ADD_MULTIPLIERS As Elegant.Ui.CheckBox
    Friend WithEvents Panel11 As Elegant.Ui.Panel
    Friend WithEvents CHK_UseShaftDisturb As Elegant.Ui.CheckBox
    Friend WithEvents TXT_ShaftDisturbC As Elegant.Ui.TextBox
    Friend WithEvents PAN_SingleFactorC As Elegant.Ui.Panel
    Friend WithEvents Label5 As Elegant.Ui.Label
    Friend WithEvents TXT_Cdens As Elegant.Ui.TextBox
    Friend WithEvents CBX_Creductions As Elegant.Ui.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_DrilledPile_MethodSideRock As Elegant.Ui.ComboBox
    Friend WithEvents CBX_CylinderMethod As Elegant.Ui.ComboBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Tieback_FS_STR As Elegant.Ui.TextBox
    Friend WithEvents CHK_Use_Custom_FS_TBSTR As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_FS_Bearing As Elegant.Ui.TextBox
    Friend WithEvents TXT_FS_Shaft As Elegant.Ui.TextBox
    Friend WithEvents CHK_UseMobAxialSTR As Elegant.Ui.CheckBox
    Friend WithEvents CBX_PileSTRmethod As Elegant.Ui.ComboBox
    Friend WithEvents RTXT_Wall_STR_FS As Elegant.Ui.TextBox
    Friend WithEvents CHK_Use_WallFS As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_DesignTime As Elegant.Ui.Panel
    Friend WithEvents TXT_DesignTime As Elegant.Ui.TextBox
    Friend WithEvents CBX_CORMETHOD As Elegant.Ui.ComboBox
    Friend WithEvents CHK_ExamineCorrosion As Elegant.Ui.CheckBox
    Friend WithEvents CHK_SETTLE_USEOPT As Elegant.Ui.CheckBox
    Friend WithEvents PAN_SETTLEMENT As Elegant.Ui.Panel
    Friend WithEvents CHK_Settlement_IncludeCorrosion As Elegant.Ui.CheckBox
    Friend WithEvents CHK_DefineCapfromPY As Elegant.Ui.CheckBox
    Friend WithEvents CHK_PerformSettlement As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel10 As Elegant.Ui.Panel
    Friend WithEvents Label14 As Elegant.Ui.Label
    Friend WithEvents LAB_DX1 As Elegant.Ui.Label
    Friend WithEvents Label13 As Elegant.Ui.Label
    Friend WithEvents TXT_Settlement_Aeff As Elegant.Ui.TextBox
    Friend WithEvents Label12 As Elegant.Ui.Label
    Friend WithEvents TXT_yMax As Elegant.Ui.TextBox
    Friend WithEvents Label6 As Elegant.Ui.Label
    Friend WithEvents TXT_Rm As Elegant.Ui.TextBox
    Friend WithEvents BTN_PY_Criteria As Elegant.Ui.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel18 As Elegant.Ui.Panel
    Friend WithEvents Label17 As Elegant.Ui.Label
    Friend WithEvents TXT_CPT_fs_PercentToUpper As Elegant.Ui.TextBox
    Friend WithEvents CBX_CPT_TipMethod As Elegant.Ui.ComboBox
    Friend WithEvents CBX_CPT_SideMethod As Elegant.Ui.ComboBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As Elegant.Ui.Panel
    Friend WithEvents BTN_CPT_TipAdvanced As Elegant.Ui.Button
    Friend WithEvents CHK_CPT_EstTipProp As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_EST_SU_From_SPT As Elegant.Ui.CheckBox
    Friend WithEvents CHK_EST_Esoil_From_SPT As Elegant.Ui.CheckBox
    Friend WithEvents CBX_SPT_Friction As Elegant.Ui.ComboBox
    Friend WithEvents CBX_SoilEst_RQD As Elegant.Ui.ComboBox
    Friend WithEvents CHK_Est_OCR_Ko_SPT As Elegant.Ui.CheckBox
    Friend WithEvents TXT_Describe As System.Windows.Forms.TextBox
    Friend WithEvents CHK_UseSoilBondsConcrete As Elegant.Ui.CheckBox
End Class
End Namespace
