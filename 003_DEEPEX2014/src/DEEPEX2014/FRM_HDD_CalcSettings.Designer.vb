Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_HDD_CalcSettings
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_OverburdenMode = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_StrengthMode = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_RPmax = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PAN_RP1 = New System.Windows.Forms.Panel()
        Me.TXT_RPuser = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PAN_RP0 = New System.Windows.Forms.Panel()
        Me.TXT_RPclays = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_RPIGM = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_RPsilts = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_RPsands = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TXT_FluidDensityFactor = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_CalcStep = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_FS = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PAN_THRUST = New System.Windows.Forms.Panel()
        Me.GRB_StressChecks = New System.Windows.Forms.GroupBox()
        Me.TXT_HDPE_PcFS_Oper = New System.Windows.Forms.TextBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TXT_HDPE_PcFS_Install = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.TXT_HPDE_InstallTime = New System.Windows.Forms.TextBox()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TXT_HDPE_PHI_Oper = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TXT_HDPE_PHI_INSTALL = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.CBX_STRESSCHECKS = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.CBX_UpliftMethod = New System.Windows.Forms.ComboBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.PAN_PERCENTFILLED = New System.Windows.Forms.Panel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TXT_PercentFilled = New System.Windows.Forms.TextBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.CBX_PipeWeightMethod = New System.Windows.Forms.ComboBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CBX_TopArching = New System.Windows.Forms.ComboBox()
        Me.PAN_HYDROKINETIC = New System.Windows.Forms.Panel()
        Me.PAN_FluidHydKinetic = New System.Windows.Forms.Panel()
        Me.LAB_Q3 = New System.Windows.Forms.Label()
        Me.TXT_FluidKineticPressure = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.CBX_HydrokineticCalcMode = New System.Windows.Forms.ComboBox()
        Me.PAN_FLUIDDRAG = New System.Windows.Forms.Panel()
        Me.LAB_Q1 = New System.Windows.Forms.Label()
        Me.TXT_FluidDragResistance = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.CBX_HydrokenicDragCalcMode = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TXT_FR_percent = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.PAN_ADH = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_adhPercent = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.CBX_Adhesion = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.CBX_ThrustPoints = New System.Windows.Forms.ComboBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.CBX_ThrustMode = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.CBX_Fracout = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.CBX_SettlementCalc = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TXT_FluidViscosity = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.LAB_ty = New System.Windows.Forms.Label()
        Me.TXT_ty = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TXT_Qflow = New System.Windows.Forms.TextBox()
        Me.LAB_Q4 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TXT_DesignLife = New System.Windows.Forms.TextBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TXT_TemperatureOper = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TXT_TemperatureInstall = New System.Windows.Forms.TextBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.CBX_TemperatureCalc = New System.Windows.Forms.ComboBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.PAN_RP1.SuspendLayout()
        Me.PAN_RP0.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_THRUST.SuspendLayout()
        Me.GRB_StressChecks.SuspendLayout()
        Me.PAN_PERCENTFILLED.SuspendLayout()
        Me.PAN_HYDROKINETIC.SuspendLayout()
        Me.PAN_FluidHydKinetic.SuspendLayout()
        Me.PAN_FLUIDDRAG.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.PAN_ADH.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 517)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1051, 28)
        Me.Panel1.TabIndex = 5
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "f5169d87-fafc-4aa2-ac51-f845f85ef698"
        Me.BTNOk.Location = New System.Drawing.Point(915, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 28)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(965, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(36, 28)
        Me.Panel2.TabIndex = 23
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "540dcce5-462b-427a-9bab-b5d56ccb3265"
        Me.BTNCancel.Location = New System.Drawing.Point(1001, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 28)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(34, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 13)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Overburden calculation mode"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_OverburdenMode
        '
        Me.CBX_OverburdenMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_OverburdenMode.FormattingEnabled = True
        Me.CBX_OverburdenMode.Items.AddRange(New Object() {"Effective vertical stress at point", "Average vertical and lateral stress", "Min of vertical and lateral stress"})
        Me.CBX_OverburdenMode.Location = New System.Drawing.Point(196, 6)
        Me.CBX_OverburdenMode.Name = "CBX_OverburdenMode"
        Me.CBX_OverburdenMode.Size = New System.Drawing.Size(201, 21)
        Me.CBX_OverburdenMode.TabIndex = 40
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(34, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(156, 13)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "Soil property calculation"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_StrengthMode
        '
        Me.CBX_StrengthMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StrengthMode.FormattingEnabled = True
        Me.CBX_StrengthMode.Items.AddRange(New Object() {"At exact pipe point", "Average between pipe and +RPmax", "Minimum between pipe and +RPmax"})
        Me.CBX_StrengthMode.Location = New System.Drawing.Point(196, 30)
        Me.CBX_StrengthMode.Name = "CBX_StrengthMode"
        Me.CBX_StrengthMode.Size = New System.Drawing.Size(201, 21)
        Me.CBX_StrengthMode.TabIndex = 42
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(34, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(156, 13)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "RPmax calculation"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_RPmax
        '
        Me.CBX_RPmax.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RPmax.FormattingEnabled = True
        Me.CBX_RPmax.Items.AddRange(New Object() {"Depending on soil type", "User defined"})
        Me.CBX_RPmax.Location = New System.Drawing.Point(196, 54)
        Me.CBX_RPmax.Name = "CBX_RPmax"
        Me.CBX_RPmax.Size = New System.Drawing.Size(201, 21)
        Me.CBX_RPmax.TabIndex = 44
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PAN_RP1)
        Me.GroupBox1.Controls.Add(Me.PAN_RP0)
        Me.GroupBox1.Location = New System.Drawing.Point(418, 7)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(587, 68)
        Me.GroupBox1.TabIndex = 46
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "RP Factors (used to determine RPmax)"
        '
        'PAN_RP1
        '
        Me.PAN_RP1.Controls.Add(Me.TXT_RPuser)
        Me.PAN_RP1.Controls.Add(Me.Label7)
        Me.PAN_RP1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_RP1.Location = New System.Drawing.Point(394, 16)
        Me.PAN_RP1.Name = "PAN_RP1"
        Me.PAN_RP1.Size = New System.Drawing.Size(252, 49)
        Me.PAN_RP1.TabIndex = 45
        Me.PAN_RP1.Visible = False
        '
        'TXT_RPuser
        '
        Me.TXT_RPuser.Location = New System.Drawing.Point(143, 4)
        Me.TXT_RPuser.Name = "TXT_RPuser"
        Me.TXT_RPuser.Size = New System.Drawing.Size(65, 20)
        Me.TXT_RPuser.TabIndex = 39
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(50, 4)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(87, 20)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "RPuser"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_RP0
        '
        Me.PAN_RP0.Controls.Add(Me.TXT_RPclays)
        Me.PAN_RP0.Controls.Add(Me.Label5)
        Me.PAN_RP0.Controls.Add(Me.TXT_RPIGM)
        Me.PAN_RP0.Controls.Add(Me.Label6)
        Me.PAN_RP0.Controls.Add(Me.TXT_RPsilts)
        Me.PAN_RP0.Controls.Add(Me.Label4)
        Me.PAN_RP0.Controls.Add(Me.TXT_RPsands)
        Me.PAN_RP0.Controls.Add(Me.Label16)
        Me.PAN_RP0.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_RP0.Location = New System.Drawing.Point(3, 16)
        Me.PAN_RP0.Name = "PAN_RP0"
        Me.PAN_RP0.Size = New System.Drawing.Size(391, 49)
        Me.PAN_RP0.TabIndex = 44
        '
        'TXT_RPclays
        '
        Me.TXT_RPclays.Location = New System.Drawing.Point(310, 26)
        Me.TXT_RPclays.Name = "TXT_RPclays"
        Me.TXT_RPclays.Size = New System.Drawing.Size(65, 20)
        Me.TXT_RPclays.TabIndex = 43
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(235, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(69, 20)
        Me.Label5.TabIndex = 42
        Me.Label5.Text = "RPclays"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RPIGM
        '
        Me.TXT_RPIGM.Location = New System.Drawing.Point(310, 3)
        Me.TXT_RPIGM.Name = "TXT_RPIGM"
        Me.TXT_RPIGM.Size = New System.Drawing.Size(65, 20)
        Me.TXT_RPIGM.TabIndex = 41
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(217, 3)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(87, 20)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "RP.IGM"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RPsilts
        '
        Me.TXT_RPsilts.Location = New System.Drawing.Point(119, 26)
        Me.TXT_RPsilts.Name = "TXT_RPsilts"
        Me.TXT_RPsilts.Size = New System.Drawing.Size(65, 20)
        Me.TXT_RPsilts.TabIndex = 39
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(44, 26)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(69, 20)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "RPsilts"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_RPsands
        '
        Me.TXT_RPsands.Location = New System.Drawing.Point(119, 3)
        Me.TXT_RPsands.Name = "TXT_RPsands"
        Me.TXT_RPsands.Size = New System.Drawing.Size(65, 20)
        Me.TXT_RPsands.TabIndex = 37
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(26, 3)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(87, 20)
        Me.Label16.TabIndex = 36
        Me.Label16.Text = "RPsands"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FluidDensityFactor
        '
        Me.TXT_FluidDensityFactor.Location = New System.Drawing.Point(196, 81)
        Me.TXT_FluidDensityFactor.Name = "TXT_FluidDensityFactor"
        Me.TXT_FluidDensityFactor.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FluidDensityFactor.TabIndex = 48
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(44, 80)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(146, 20)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "Drill fluid density factor"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(264, 85)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 13)
        Me.Label9.TabIndex = 49
        Me.Label9.Text = "x water density"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(554, 85)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(77, 13)
        Me.LAB_L1.TabIndex = 52
        Me.LAB_L1.Text = "x water density"
        '
        'TXT_CalcStep
        '
        Me.TXT_CalcStep.Location = New System.Drawing.Point(486, 81)
        Me.TXT_CalcStep.Name = "TXT_CalcStep"
        Me.TXT_CalcStep.Size = New System.Drawing.Size(65, 20)
        Me.TXT_CalcStep.TabIndex = 51
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(375, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(105, 20)
        Me.Label11.TabIndex = 50
        Me.Label11.Text = "Calculation step"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS
        '
        Me.TXT_FS.Location = New System.Drawing.Point(486, 152)
        Me.TXT_FS.Name = "TXT_FS"
        Me.TXT_FS.Size = New System.Drawing.Size(62, 20)
        Me.TXT_FS.TabIndex = 54
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(404, 152)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(76, 20)
        Me.Label10.TabIndex = 53
        Me.Label10.Text = "FS"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PAN_THRUST)
        Me.GroupBox2.Controls.Add(Me.Panel4)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox2.Location = New System.Drawing.Point(0, 204)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(1051, 313)
        Me.GroupBox2.TabIndex = 55
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Thrust Calculations (Pull back etc)"
        '
        'PAN_THRUST
        '
        Me.PAN_THRUST.Controls.Add(Me.GRB_StressChecks)
        Me.PAN_THRUST.Controls.Add(Me.CBX_STRESSCHECKS)
        Me.PAN_THRUST.Controls.Add(Me.Label29)
        Me.PAN_THRUST.Controls.Add(Me.CBX_UpliftMethod)
        Me.PAN_THRUST.Controls.Add(Me.Label28)
        Me.PAN_THRUST.Controls.Add(Me.PAN_PERCENTFILLED)
        Me.PAN_THRUST.Controls.Add(Me.CBX_PipeWeightMethod)
        Me.PAN_THRUST.Controls.Add(Me.Label25)
        Me.PAN_THRUST.Controls.Add(Me.Label23)
        Me.PAN_THRUST.Controls.Add(Me.CBX_TopArching)
        Me.PAN_THRUST.Controls.Add(Me.PAN_HYDROKINETIC)
        Me.PAN_THRUST.Controls.Add(Me.PAN_FLUIDDRAG)
        Me.PAN_THRUST.Controls.Add(Me.Label20)
        Me.PAN_THRUST.Controls.Add(Me.CBX_HydrokenicDragCalcMode)
        Me.PAN_THRUST.Controls.Add(Me.Panel3)
        Me.PAN_THRUST.Controls.Add(Me.PAN_ADH)
        Me.PAN_THRUST.Controls.Add(Me.Label14)
        Me.PAN_THRUST.Controls.Add(Me.CBX_Adhesion)
        Me.PAN_THRUST.Controls.Add(Me.Label13)
        Me.PAN_THRUST.Controls.Add(Me.CBX_ThrustPoints)
        Me.PAN_THRUST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_THRUST.Location = New System.Drawing.Point(3, 46)
        Me.PAN_THRUST.Name = "PAN_THRUST"
        Me.PAN_THRUST.Size = New System.Drawing.Size(1045, 264)
        Me.PAN_THRUST.TabIndex = 44
        Me.PAN_THRUST.Visible = False
        '
        'GRB_StressChecks
        '
        Me.GRB_StressChecks.Controls.Add(Me.TXT_HDPE_PcFS_Oper)
        Me.GRB_StressChecks.Controls.Add(Me.Label47)
        Me.GRB_StressChecks.Controls.Add(Me.TXT_HDPE_PcFS_Install)
        Me.GRB_StressChecks.Controls.Add(Me.Label46)
        Me.GRB_StressChecks.Controls.Add(Me.Label44)
        Me.GRB_StressChecks.Controls.Add(Me.TXT_HPDE_InstallTime)
        Me.GRB_StressChecks.Controls.Add(Me.Label45)
        Me.GRB_StressChecks.Controls.Add(Me.TXT_HDPE_PHI_Oper)
        Me.GRB_StressChecks.Controls.Add(Me.Label40)
        Me.GRB_StressChecks.Controls.Add(Me.Label41)
        Me.GRB_StressChecks.Controls.Add(Me.TXT_HDPE_PHI_INSTALL)
        Me.GRB_StressChecks.Controls.Add(Me.Label38)
        Me.GRB_StressChecks.Controls.Add(Me.Label39)
        Me.GRB_StressChecks.Location = New System.Drawing.Point(624, 36)
        Me.GRB_StressChecks.Name = "GRB_StressChecks"
        Me.GRB_StressChecks.Size = New System.Drawing.Size(420, 218)
        Me.GRB_StressChecks.TabIndex = 61
        Me.GRB_StressChecks.TabStop = False
        Me.GRB_StressChecks.Text = "HDPE Stress check options"
        Me.GRB_StressChecks.Visible = False
        '
        'TXT_HDPE_PcFS_Oper
        '
        Me.TXT_HDPE_PcFS_Oper.Location = New System.Drawing.Point(177, 126)
        Me.TXT_HDPE_PcFS_Oper.Name = "TXT_HDPE_PcFS_Oper"
        Me.TXT_HDPE_PcFS_Oper.Size = New System.Drawing.Size(62, 20)
        Me.TXT_HDPE_PcFS_Oper.TabIndex = 83
        '
        'Label47
        '
        Me.Label47.Location = New System.Drawing.Point(6, 126)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(165, 20)
        Me.Label47.TabIndex = 82
        Me.Label47.Text = "FS cripling operational"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HDPE_PcFS_Install
        '
        Me.TXT_HDPE_PcFS_Install.Location = New System.Drawing.Point(177, 100)
        Me.TXT_HDPE_PcFS_Install.Name = "TXT_HDPE_PcFS_Install"
        Me.TXT_HDPE_PcFS_Install.Size = New System.Drawing.Size(62, 20)
        Me.TXT_HDPE_PcFS_Install.TabIndex = 81
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(6, 100)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(165, 20)
        Me.Label46.TabIndex = 80
        Me.Label46.Text = "FS cripling installation"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(245, 78)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(33, 13)
        Me.Label44.TabIndex = 79
        Me.Label44.Text = "hours"
        '
        'TXT_HPDE_InstallTime
        '
        Me.TXT_HPDE_InstallTime.Location = New System.Drawing.Point(177, 74)
        Me.TXT_HPDE_InstallTime.Name = "TXT_HPDE_InstallTime"
        Me.TXT_HPDE_InstallTime.Size = New System.Drawing.Size(65, 20)
        Me.TXT_HPDE_InstallTime.TabIndex = 78
        '
        'Label45
        '
        Me.Label45.Location = New System.Drawing.Point(66, 73)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(105, 20)
        Me.Label45.TabIndex = 77
        Me.Label45.Text = "Installation time"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HDPE_PHI_Oper
        '
        Me.TXT_HDPE_PHI_Oper.Location = New System.Drawing.Point(177, 48)
        Me.TXT_HDPE_PHI_Oper.Name = "TXT_HDPE_PHI_Oper"
        Me.TXT_HDPE_PHI_Oper.Size = New System.Drawing.Size(65, 20)
        Me.TXT_HDPE_PHI_Oper.TabIndex = 75
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label40.Location = New System.Drawing.Point(38, 47)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(78, 20)
        Me.Label40.TabIndex = 74
        Me.Label40.Text = "F"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(72, 47)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(105, 20)
        Me.Label41.TabIndex = 76
        Me.Label41.Text = "operational"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_HDPE_PHI_INSTALL
        '
        Me.TXT_HDPE_PHI_INSTALL.Location = New System.Drawing.Point(177, 23)
        Me.TXT_HDPE_PHI_INSTALL.Name = "TXT_HDPE_PHI_INSTALL"
        Me.TXT_HDPE_PHI_INSTALL.Size = New System.Drawing.Size(65, 20)
        Me.TXT_HDPE_PHI_INSTALL.TabIndex = 72
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label38.Location = New System.Drawing.Point(66, 22)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(78, 20)
        Me.Label38.TabIndex = 71
        Me.Label38.Text = "F"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(72, 22)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(105, 20)
        Me.Label39.TabIndex = 73
        Me.Label39.Text = "install"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_STRESSCHECKS
        '
        Me.CBX_STRESSCHECKS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_STRESSCHECKS.FormattingEnabled = True
        Me.CBX_STRESSCHECKS.Items.AddRange(New Object() {"Don't perform stress checks", "Perform installations stress checks"})
        Me.CBX_STRESSCHECKS.Location = New System.Drawing.Point(801, 6)
        Me.CBX_STRESSCHECKS.Name = "CBX_STRESSCHECKS"
        Me.CBX_STRESSCHECKS.Size = New System.Drawing.Size(201, 21)
        Me.CBX_STRESSCHECKS.TabIndex = 59
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(621, 9)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(180, 13)
        Me.Label29.TabIndex = 60
        Me.Label29.Text = "Stress checks"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_UpliftMethod
        '
        Me.CBX_UpliftMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_UpliftMethod.FormattingEnabled = True
        Me.CBX_UpliftMethod.Items.AddRange(New Object() {"Ignore uplift", "Consider water for uplift", "Consider drill fluid uplift"})
        Me.CBX_UpliftMethod.Location = New System.Drawing.Point(189, 225)
        Me.CBX_UpliftMethod.Name = "CBX_UpliftMethod"
        Me.CBX_UpliftMethod.Size = New System.Drawing.Size(201, 21)
        Me.CBX_UpliftMethod.TabIndex = 57
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(12, 228)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(175, 13)
        Me.Label28.TabIndex = 58
        Me.Label28.Text = "Uplift options"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_PERCENTFILLED
        '
        Me.PAN_PERCENTFILLED.Controls.Add(Me.Label26)
        Me.PAN_PERCENTFILLED.Controls.Add(Me.TXT_PercentFilled)
        Me.PAN_PERCENTFILLED.Controls.Add(Me.Label27)
        Me.PAN_PERCENTFILLED.Location = New System.Drawing.Point(415, 197)
        Me.PAN_PERCENTFILLED.Name = "PAN_PERCENTFILLED"
        Me.PAN_PERCENTFILLED.Size = New System.Drawing.Size(170, 22)
        Me.PAN_PERCENTFILLED.TabIndex = 56
        Me.PAN_PERCENTFILLED.Visible = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(131, 4)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(15, 13)
        Me.Label26.TabIndex = 53
        Me.Label26.Text = "%"
        '
        'TXT_PercentFilled
        '
        Me.TXT_PercentFilled.Location = New System.Drawing.Point(62, 1)
        Me.TXT_PercentFilled.Name = "TXT_PercentFilled"
        Me.TXT_PercentFilled.Size = New System.Drawing.Size(65, 20)
        Me.TXT_PercentFilled.TabIndex = 45
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(15, 1)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(47, 20)
        Me.Label27.TabIndex = 44
        Me.Label27.Text = "Filled"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_PipeWeightMethod
        '
        Me.CBX_PipeWeightMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PipeWeightMethod.FormattingEnabled = True
        Me.CBX_PipeWeightMethod.Items.AddRange(New Object() {"Ignore weight", "Pipe full of water", "Pipe is empty", "Pipe is partially filled"})
        Me.CBX_PipeWeightMethod.Location = New System.Drawing.Point(189, 198)
        Me.CBX_PipeWeightMethod.Name = "CBX_PipeWeightMethod"
        Me.CBX_PipeWeightMethod.Size = New System.Drawing.Size(201, 21)
        Me.CBX_PipeWeightMethod.TabIndex = 54
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(12, 201)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(175, 13)
        Me.Label25.TabIndex = 55
        Me.Label25.Text = "Self weight calculations"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(3, 88)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(180, 13)
        Me.Label23.TabIndex = 53
        Me.Label23.Text = "Confining stress for friction"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TopArching
        '
        Me.CBX_TopArching.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TopArching.FormattingEnabled = True
        Me.CBX_TopArching.Items.AddRange(New Object() {"Ignore arching (use full cover vertical eff. stress)", "Use arching ASTM F1962"})
        Me.CBX_TopArching.Location = New System.Drawing.Point(189, 85)
        Me.CBX_TopArching.Name = "CBX_TopArching"
        Me.CBX_TopArching.Size = New System.Drawing.Size(201, 21)
        Me.CBX_TopArching.TabIndex = 52
        '
        'PAN_HYDROKINETIC
        '
        Me.PAN_HYDROKINETIC.Controls.Add(Me.PAN_FluidHydKinetic)
        Me.PAN_HYDROKINETIC.Controls.Add(Me.Label21)
        Me.PAN_HYDROKINETIC.Controls.Add(Me.CBX_HydrokineticCalcMode)
        Me.PAN_HYDROKINETIC.Location = New System.Drawing.Point(8, 165)
        Me.PAN_HYDROKINETIC.Name = "PAN_HYDROKINETIC"
        Me.PAN_HYDROKINETIC.Size = New System.Drawing.Size(606, 29)
        Me.PAN_HYDROKINETIC.TabIndex = 51
        Me.PAN_HYDROKINETIC.Visible = False
        '
        'PAN_FluidHydKinetic
        '
        Me.PAN_FluidHydKinetic.Controls.Add(Me.LAB_Q3)
        Me.PAN_FluidHydKinetic.Controls.Add(Me.TXT_FluidKineticPressure)
        Me.PAN_FluidHydKinetic.Controls.Add(Me.Label24)
        Me.PAN_FluidHydKinetic.Location = New System.Drawing.Point(406, 3)
        Me.PAN_FluidHydKinetic.Name = "PAN_FluidHydKinetic"
        Me.PAN_FluidHydKinetic.Size = New System.Drawing.Size(193, 22)
        Me.PAN_FluidHydKinetic.TabIndex = 52
        Me.PAN_FluidHydKinetic.Visible = False
        '
        'LAB_Q3
        '
        Me.LAB_Q3.AutoSize = True
        Me.LAB_Q3.Location = New System.Drawing.Point(131, 4)
        Me.LAB_Q3.Name = "LAB_Q3"
        Me.LAB_Q3.Size = New System.Drawing.Size(15, 13)
        Me.LAB_Q3.TabIndex = 53
        Me.LAB_Q3.Text = "%"
        '
        'TXT_FluidKineticPressure
        '
        Me.TXT_FluidKineticPressure.Location = New System.Drawing.Point(62, 1)
        Me.TXT_FluidKineticPressure.Name = "TXT_FluidKineticPressure"
        Me.TXT_FluidKineticPressure.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FluidKineticPressure.TabIndex = 45
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(15, 1)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(47, 20)
        Me.Label24.TabIndex = 44
        Me.Label24.Text = "p.hk"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(31, 7)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(146, 13)
        Me.Label21.TabIndex = 51
        Me.Label21.Text = "Hydrokinetic pressures"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_HydrokineticCalcMode
        '
        Me.CBX_HydrokineticCalcMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HydrokineticCalcMode.FormattingEnabled = True
        Me.CBX_HydrokineticCalcMode.Items.AddRange(New Object() {"ASTM F1962 (10psi or 70 kPa)", "User defined value"})
        Me.CBX_HydrokineticCalcMode.Location = New System.Drawing.Point(181, 3)
        Me.CBX_HydrokineticCalcMode.Name = "CBX_HydrokineticCalcMode"
        Me.CBX_HydrokineticCalcMode.Size = New System.Drawing.Size(201, 21)
        Me.CBX_HydrokineticCalcMode.TabIndex = 50
        '
        'PAN_FLUIDDRAG
        '
        Me.PAN_FLUIDDRAG.Controls.Add(Me.LAB_Q1)
        Me.PAN_FLUIDDRAG.Controls.Add(Me.TXT_FluidDragResistance)
        Me.PAN_FLUIDDRAG.Controls.Add(Me.Label22)
        Me.PAN_FLUIDDRAG.Location = New System.Drawing.Point(8, 135)
        Me.PAN_FLUIDDRAG.Name = "PAN_FLUIDDRAG"
        Me.PAN_FLUIDDRAG.Size = New System.Drawing.Size(576, 26)
        Me.PAN_FLUIDDRAG.TabIndex = 50
        Me.PAN_FLUIDDRAG.Visible = False
        '
        'LAB_Q1
        '
        Me.LAB_Q1.AutoSize = True
        Me.LAB_Q1.Location = New System.Drawing.Point(250, 6)
        Me.LAB_Q1.Name = "LAB_Q1"
        Me.LAB_Q1.Size = New System.Drawing.Size(15, 13)
        Me.LAB_Q1.TabIndex = 56
        Me.LAB_Q1.Text = "%"
        '
        'TXT_FluidDragResistance
        '
        Me.TXT_FluidDragResistance.Location = New System.Drawing.Point(181, 3)
        Me.TXT_FluidDragResistance.Name = "TXT_FluidDragResistance"
        Me.TXT_FluidDragResistance.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FluidDragResistance.TabIndex = 55
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(25, 3)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(156, 20)
        Me.Label22.TabIndex = 54
        Me.Label22.Text = "Fluid drag resistance"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(3, 115)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(180, 13)
        Me.Label20.TabIndex = 49
        Me.Label20.Text = "Hydrokinetic drag and pressures"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_HydrokenicDragCalcMode
        '
        Me.CBX_HydrokenicDragCalcMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_HydrokenicDragCalcMode.FormattingEnabled = True
        Me.CBX_HydrokenicDragCalcMode.Items.AddRange(New Object() {"Don't perform calculations", "Constant mu value"})
        Me.CBX_HydrokenicDragCalcMode.Location = New System.Drawing.Point(189, 112)
        Me.CBX_HydrokenicDragCalcMode.Name = "CBX_HydrokenicDragCalcMode"
        Me.CBX_HydrokenicDragCalcMode.Size = New System.Drawing.Size(201, 21)
        Me.CBX_HydrokenicDragCalcMode.TabIndex = 48
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label18)
        Me.Panel3.Controls.Add(Me.TXT_FR_percent)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Location = New System.Drawing.Point(8, 57)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(577, 22)
        Me.Panel3.TabIndex = 47
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(250, 4)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(15, 13)
        Me.Label18.TabIndex = 53
        Me.Label18.Text = "%"
        '
        'TXT_FR_percent
        '
        Me.TXT_FR_percent.Location = New System.Drawing.Point(181, 1)
        Me.TXT_FR_percent.Name = "TXT_FR_percent"
        Me.TXT_FR_percent.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FR_percent.TabIndex = 45
        '
        'Label19
        '
        Me.Label19.Location = New System.Drawing.Point(22, 1)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(159, 20)
        Me.Label19.TabIndex = 44
        Me.Label19.Text = "Friction percent on tan(d)"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_ADH
        '
        Me.PAN_ADH.Controls.Add(Me.Label17)
        Me.PAN_ADH.Controls.Add(Me.TXT_adhPercent)
        Me.PAN_ADH.Controls.Add(Me.Label15)
        Me.PAN_ADH.Location = New System.Drawing.Point(415, 28)
        Me.PAN_ADH.Name = "PAN_ADH"
        Me.PAN_ADH.Size = New System.Drawing.Size(170, 22)
        Me.PAN_ADH.TabIndex = 46
        Me.PAN_ADH.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(131, 4)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(15, 13)
        Me.Label17.TabIndex = 53
        Me.Label17.Text = "%"
        '
        'TXT_adhPercent
        '
        Me.TXT_adhPercent.Location = New System.Drawing.Point(62, 1)
        Me.TXT_adhPercent.Name = "TXT_adhPercent"
        Me.TXT_adhPercent.Size = New System.Drawing.Size(65, 20)
        Me.TXT_adhPercent.TabIndex = 45
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(15, 1)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(47, 20)
        Me.Label15.TabIndex = 44
        Me.Label15.Text = "aDH"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(27, 33)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(156, 13)
        Me.Label14.TabIndex = 45
        Me.Label14.Text = "Adhesion mode"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Adhesion
        '
        Me.CBX_Adhesion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Adhesion.FormattingEnabled = True
        Me.CBX_Adhesion.Items.AddRange(New Object() {"Full soil c' or Su", "Percentage of c' or Su"})
        Me.CBX_Adhesion.Location = New System.Drawing.Point(189, 30)
        Me.CBX_Adhesion.Name = "CBX_Adhesion"
        Me.CBX_Adhesion.Size = New System.Drawing.Size(201, 21)
        Me.CBX_Adhesion.TabIndex = 44
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(27, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(156, 13)
        Me.Label13.TabIndex = 43
        Me.Label13.Text = "Calculation points"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ThrustPoints
        '
        Me.CBX_ThrustPoints.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ThrustPoints.FormattingEnabled = True
        Me.CBX_ThrustPoints.Items.AddRange(New Object() {"Center point only", "Top/Center/Bottom points (larger pipes)"})
        Me.CBX_ThrustPoints.Location = New System.Drawing.Point(189, 3)
        Me.CBX_ThrustPoints.Name = "CBX_ThrustPoints"
        Me.CBX_ThrustPoints.Size = New System.Drawing.Size(201, 21)
        Me.CBX_ThrustPoints.TabIndex = 42
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.CBX_ThrustMode)
        Me.Panel4.Controls.Add(Me.Label12)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(1045, 30)
        Me.Panel4.TabIndex = 45
        '
        'CBX_ThrustMode
        '
        Me.CBX_ThrustMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ThrustMode.FormattingEnabled = True
        Me.CBX_ThrustMode.Items.AddRange(New Object() {"Don't perform calculations", "Calculations based on confining stress, adhesion and friction", "Industry practice with only friction and pipe net weight"})
        Me.CBX_ThrustMode.Location = New System.Drawing.Point(189, 3)
        Me.CBX_ThrustMode.Name = "CBX_ThrustMode"
        Me.CBX_ThrustMode.Size = New System.Drawing.Size(395, 21)
        Me.CBX_ThrustMode.TabIndex = 42
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(9, 6)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(180, 13)
        Me.Label12.TabIndex = 43
        Me.Label12.Text = "Thrust calculations"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(34, 155)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(156, 13)
        Me.Label30.TabIndex = 57
        Me.Label30.Text = "Fracout equation"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Fracout
        '
        Me.CBX_Fracout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Fracout.FormattingEnabled = True
        Me.CBX_Fracout.Items.AddRange(New Object() {"Pmax1 with soil cohesion and friction", "Full Delft approach max(pmax1, pmax2, pmax3)"})
        Me.CBX_Fracout.Location = New System.Drawing.Point(196, 152)
        Me.CBX_Fracout.Name = "CBX_Fracout"
        Me.CBX_Fracout.Size = New System.Drawing.Size(201, 21)
        Me.CBX_Fracout.TabIndex = 56
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(35, 180)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(156, 13)
        Me.Label31.TabIndex = 59
        Me.Label31.Text = "Settlement"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SettlementCalc
        '
        Me.CBX_SettlementCalc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SettlementCalc.FormattingEnabled = True
        Me.CBX_SettlementCalc.Items.AddRange(New Object() {"Don't perform", "Calculate center settlement", "Calculate 3D settlement"})
        Me.CBX_SettlementCalc.Location = New System.Drawing.Point(196, 176)
        Me.CBX_SettlementCalc.Name = "CBX_SettlementCalc"
        Me.CBX_SettlementCalc.Size = New System.Drawing.Size(201, 21)
        Me.CBX_SettlementCalc.TabIndex = 58
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(264, 109)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(20, 13)
        Me.Label32.TabIndex = 62
        Me.Label32.Text = "cP"
        '
        'TXT_FluidViscosity
        '
        Me.TXT_FluidViscosity.Location = New System.Drawing.Point(196, 105)
        Me.TXT_FluidViscosity.Name = "TXT_FluidViscosity"
        Me.TXT_FluidViscosity.Size = New System.Drawing.Size(65, 20)
        Me.TXT_FluidViscosity.TabIndex = 61
        '
        'Label33
        '
        Me.Label33.Location = New System.Drawing.Point(44, 104)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(146, 20)
        Me.Label33.TabIndex = 60
        Me.Label33.Text = "Drill fluid viscosity"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_ty
        '
        Me.LAB_ty.AutoSize = True
        Me.LAB_ty.Location = New System.Drawing.Point(554, 108)
        Me.LAB_ty.Name = "LAB_ty"
        Me.LAB_ty.Size = New System.Drawing.Size(61, 13)
        Me.LAB_ty.TabIndex = 65
        Me.LAB_ty.Text = "lbs/100ft^2"
        '
        'TXT_ty
        '
        Me.TXT_ty.Location = New System.Drawing.Point(486, 104)
        Me.TXT_ty.Name = "TXT_ty"
        Me.TXT_ty.Size = New System.Drawing.Size(65, 20)
        Me.TXT_ty.TabIndex = 64
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(334, 103)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(146, 20)
        Me.Label35.TabIndex = 63
        Me.Label35.Text = "Drill fluid yield strength"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Qflow
        '
        Me.TXT_Qflow.Location = New System.Drawing.Point(197, 128)
        Me.TXT_Qflow.Name = "TXT_Qflow"
        Me.TXT_Qflow.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Qflow.TabIndex = 67
        '
        'LAB_Q4
        '
        Me.LAB_Q4.AutoSize = True
        Me.LAB_Q4.Location = New System.Drawing.Point(265, 132)
        Me.LAB_Q4.Name = "LAB_Q4"
        Me.LAB_Q4.Size = New System.Drawing.Size(42, 13)
        Me.LAB_Q4.TabIndex = 68
        Me.LAB_Q4.Text = "gal/min"
        '
        'Label36
        '
        Me.Label36.Location = New System.Drawing.Point(45, 127)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(146, 20)
        Me.Label36.TabIndex = 66
        Me.Label36.Text = "Mud flow rate Q"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(872, 86)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(32, 13)
        Me.Label34.TabIndex = 71
        Me.Label34.Text = "years"
        '
        'TXT_DesignLife
        '
        Me.TXT_DesignLife.Location = New System.Drawing.Point(804, 82)
        Me.TXT_DesignLife.Name = "TXT_DesignLife"
        Me.TXT_DesignLife.Size = New System.Drawing.Size(65, 20)
        Me.TXT_DesignLife.TabIndex = 70
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(693, 81)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(105, 20)
        Me.Label37.TabIndex = 69
        Me.Label37.Text = "Design life"
        Me.Label37.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TemperatureOper
        '
        Me.TXT_TemperatureOper.Location = New System.Drawing.Point(804, 157)
        Me.TXT_TemperatureOper.Name = "TXT_TemperatureOper"
        Me.TXT_TemperatureOper.Size = New System.Drawing.Size(65, 20)
        Me.TXT_TemperatureOper.TabIndex = 79
        '
        'Label42
        '
        Me.Label42.Location = New System.Drawing.Point(659, 156)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(145, 20)
        Me.Label42.TabIndex = 80
        Me.Label42.Text = "Operational temperature"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TemperatureInstall
        '
        Me.TXT_TemperatureInstall.Location = New System.Drawing.Point(804, 132)
        Me.TXT_TemperatureInstall.Name = "TXT_TemperatureInstall"
        Me.TXT_TemperatureInstall.Size = New System.Drawing.Size(65, 20)
        Me.TXT_TemperatureInstall.TabIndex = 77
        '
        'Label43
        '
        Me.Label43.Location = New System.Drawing.Point(680, 131)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(124, 20)
        Me.Label43.TabIndex = 78
        Me.Label43.Text = "Installation temperature"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TemperatureCalc
        '
        Me.CBX_TemperatureCalc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TemperatureCalc.FormattingEnabled = True
        Me.CBX_TemperatureCalc.Items.AddRange(New Object() {"Don't consider temperature effects", "Uniform temperature at all points"})
        Me.CBX_TemperatureCalc.Location = New System.Drawing.Point(804, 105)
        Me.CBX_TemperatureCalc.Name = "CBX_TemperatureCalc"
        Me.CBX_TemperatureCalc.Size = New System.Drawing.Size(201, 21)
        Me.CBX_TemperatureCalc.TabIndex = 81
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(659, 108)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(145, 13)
        Me.Label48.TabIndex = 82
        Me.Label48.Text = "Temperature stresses (oper)"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_HDD_CalcSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1051, 545)
        Me.Controls.Add(Me.CBX_TemperatureCalc)
        Me.Controls.Add(Me.Label48)
        Me.Controls.Add(Me.TXT_TemperatureOper)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.TXT_TemperatureInstall)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.TXT_DesignLife)
        Me.Controls.Add(Me.Label37)
        Me.Controls.Add(Me.TXT_Qflow)
        Me.Controls.Add(Me.LAB_Q4)
        Me.Controls.Add(Me.Label36)
        Me.Controls.Add(Me.TXT_FluidViscosity)
        Me.Controls.Add(Me.LAB_ty)
        Me.Controls.Add(Me.TXT_ty)
        Me.Controls.Add(Me.Label35)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label33)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.CBX_SettlementCalc)
        Me.Controls.Add(Me.CBX_Fracout)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TXT_FS)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.LAB_L1)
        Me.Controls.Add(Me.TXT_CalcStep)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TXT_FluidDensityFactor)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CBX_RPmax)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CBX_StrengthMode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CBX_OverburdenMode)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_HDD_CalcSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Horizontal Direction Drilling Calculation Settings"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.PAN_RP1.ResumeLayout(False)
        Me.PAN_RP1.PerformLayout()
        Me.PAN_RP0.ResumeLayout(False)
        Me.PAN_RP0.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.PAN_THRUST.ResumeLayout(False)
        Me.GRB_StressChecks.ResumeLayout(False)
        Me.GRB_StressChecks.PerformLayout()
        Me.PAN_PERCENTFILLED.ResumeLayout(False)
        Me.PAN_PERCENTFILLED.PerformLayout()
        Me.PAN_HYDROKINETIC.ResumeLayout(False)
        Me.PAN_FluidHydKinetic.ResumeLayout(False)
        Me.PAN_FluidHydKinetic.PerformLayout()
        Me.PAN_FLUIDDRAG.ResumeLayout(False)
        Me.PAN_FLUIDDRAG.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.PAN_ADH.ResumeLayout(False)
        Me.PAN_ADH.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_OverburdenMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_StrengthMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_RPmax As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_RPsilts As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_RPsands As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents PAN_RP1 As System.Windows.Forms.Panel
    Friend WithEvents TXT_RPuser As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PAN_RP0 As System.Windows.Forms.Panel
    Friend WithEvents TXT_RPclays As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_RPIGM As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_FluidDensityFactor As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_CalcStep As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_FS As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_THRUST As System.Windows.Forms.Panel
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CBX_ThrustMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents CBX_ThrustPoints As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents CBX_Adhesion As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_ADH As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TXT_adhPercent As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents TXT_FR_percent As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents PAN_FLUIDDRAG As System.Windows.Forms.Panel
    Friend WithEvents LAB_Q1 As System.Windows.Forms.Label
    Friend WithEvents TXT_FluidDragResistance As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CBX_HydrokenicDragCalcMode As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_HYDROKINETIC As System.Windows.Forms.Panel
    Friend WithEvents PAN_FluidHydKinetic As System.Windows.Forms.Panel
    Friend WithEvents LAB_Q3 As System.Windows.Forms.Label
    Friend WithEvents TXT_FluidKineticPressure As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents CBX_HydrokineticCalcMode As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents CBX_TopArching As System.Windows.Forms.ComboBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents CBX_PipeWeightMethod As System.Windows.Forms.ComboBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents CBX_UpliftMethod As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents PAN_PERCENTFILLED As System.Windows.Forms.Panel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents TXT_PercentFilled As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents CBX_STRESSCHECKS As System.Windows.Forms.ComboBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents CBX_Fracout As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents CBX_SettlementCalc As System.Windows.Forms.ComboBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents TXT_FluidViscosity As System.Windows.Forms.TextBox
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents LAB_ty As System.Windows.Forms.Label
    Friend WithEvents TXT_ty As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents TXT_Qflow As System.Windows.Forms.TextBox
    Friend WithEvents LAB_Q4 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents GRB_StressChecks As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_HDPE_PHI_Oper As System.Windows.Forms.TextBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents TXT_HDPE_PHI_INSTALL As System.Windows.Forms.TextBox
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents TXT_DesignLife As System.Windows.Forms.TextBox
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents TXT_TemperatureOper As System.Windows.Forms.TextBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents TXT_TemperatureInstall As System.Windows.Forms.TextBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents TXT_HPDE_InstallTime As System.Windows.Forms.TextBox
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents TXT_HDPE_PcFS_Oper As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents TXT_HDPE_PcFS_Install As System.Windows.Forms.TextBox
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents CBX_TemperatureCalc As System.Windows.Forms.ComboBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
End Class
End Namespace
