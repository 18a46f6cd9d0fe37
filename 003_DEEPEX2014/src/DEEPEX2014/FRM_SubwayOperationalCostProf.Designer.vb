Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SubwayOperationalCostProf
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.TBC = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.LAB_P2 = New System.Windows.Forms.Label()
        Me.TXT_AnnualMaintenanceCostIncreasePercent = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_P1 = New System.Windows.Forms.Label()
        Me.TXT_AnnualVehicleMaintenanceCostPercet = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LAB_TIME = New System.Windows.Forms.Label()
        Me.TXT_ReplacementLifeForTrains = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LAB_CUR2 = New System.Windows.Forms.Label()
        Me.TXT_PurchaseCostCoaches = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.LAB_CUR1 = New System.Windows.Forms.Label()
        Me.TXT_PurchaseCostEngines = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_CMK4 = New System.Windows.Forms.Label()
        Me.LAB_CMK3 = New System.Windows.Forms.Label()
        Me.TXT_TravelCostPerCoachPerKMorMile = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_TravelCostPerTrainPerKMorMile = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LAB_CMK2 = New System.Windows.Forms.Label()
        Me.LAB_CKM1 = New System.Windows.Forms.Label()
        Me.TXT_TotalOperatingCostPerCoachPerKmOrMile = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_TotalOperatingCostPerTrainPerKMorMile = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.LAB_CL1 = New System.Windows.Forms.Label()
        Me.TXT_TunnelMaintenanceCostPerUnitLength = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.LAB_CA2 = New System.Windows.Forms.Label()
        Me.TXT_StationMaintenanceCostsPerSquareArea = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LAB_CA1 = New System.Windows.Forms.Label()
        Me.TXT_StationOperationalCost = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TXT_AverageRevenueIncreasePercent = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TXT_AverageTimeFrameForIncrease = New System.Windows.Forms.TextBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LAB_C1 = New System.Windows.Forms.Label()
        Me.TXT_RevenuePerPassenger = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_AnnualCostIncreaseDueToDerioration = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_AverageInflation = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LAB_CUR3 = New System.Windows.Forms.Label()
        Me.TXT_MonthlyAdvTrain = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.LAB_CUR4 = New System.Windows.Forms.Label()
        Me.TXT_MonthlyAdvStations = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.TBC.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 421)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 29)
        Me.Panel1.TabIndex = 63
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "5e87a67f-e085-41be-9fe3-c392101ffbe0"
        Me.BTNOk.Location = New System.Drawing.Point(624, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(699, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "dec04602-ee78-4983-9171-7fdbb047ab80"
        Me.BTNCancel.Location = New System.Drawing.Point(725, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 72
        Me.Label8.Text = "Profile Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(92, 7)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(210, 20)
        Me.TXT_Name.TabIndex = 71
        '
        'TBC
        '
        Me.TBC.Controls.Add(Me.TabPage1)
        Me.TBC.Controls.Add(Me.TabPage2)
        Me.TBC.Controls.Add(Me.TabPage3)
        Me.TBC.Controls.Add(Me.TabPage4)
        Me.TBC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TBC.Location = New System.Drawing.Point(0, 75)
        Me.TBC.Name = "TBC"
        Me.TBC.SelectedIndex = 0
        Me.TBC.Size = New System.Drawing.Size(800, 346)
        Me.TBC.TabIndex = 73
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.LAB_P2)
        Me.TabPage1.Controls.Add(Me.TXT_AnnualMaintenanceCostIncreasePercent)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.LAB_P1)
        Me.TabPage1.Controls.Add(Me.TXT_AnnualVehicleMaintenanceCostPercet)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.LAB_TIME)
        Me.TabPage1.Controls.Add(Me.TXT_ReplacementLifeForTrains)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.LAB_CUR2)
        Me.TabPage1.Controls.Add(Me.TXT_PurchaseCostCoaches)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.LAB_CUR1)
        Me.TabPage1.Controls.Add(Me.TXT_PurchaseCostEngines)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.LAB_CMK4)
        Me.TabPage1.Controls.Add(Me.LAB_CMK3)
        Me.TabPage1.Controls.Add(Me.TXT_TravelCostPerCoachPerKMorMile)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.TXT_TravelCostPerTrainPerKMorMile)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.LAB_CMK2)
        Me.TabPage1.Controls.Add(Me.LAB_CKM1)
        Me.TabPage1.Controls.Add(Me.TXT_TotalOperatingCostPerCoachPerKmOrMile)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.TXT_TotalOperatingCostPerTrainPerKMorMile)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(792, 320)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. Train Costs"
        '
        'LAB_P2
        '
        Me.LAB_P2.AutoSize = True
        Me.LAB_P2.Location = New System.Drawing.Point(304, 250)
        Me.LAB_P2.Name = "LAB_P2"
        Me.LAB_P2.Size = New System.Drawing.Size(15, 13)
        Me.LAB_P2.TabIndex = 99
        Me.LAB_P2.Text = "%"
        '
        'TXT_AnnualMaintenanceCostIncreasePercent
        '
        Me.TXT_AnnualMaintenanceCostIncreasePercent.Location = New System.Drawing.Point(203, 246)
        Me.TXT_AnnualMaintenanceCostIncreasePercent.Name = "TXT_AnnualMaintenanceCostIncreasePercent"
        Me.TXT_AnnualMaintenanceCostIncreasePercent.Size = New System.Drawing.Size(95, 20)
        Me.TXT_AnnualMaintenanceCostIncreasePercent.TabIndex = 98
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(3, 240)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(194, 32)
        Me.Label11.TabIndex = 97
        Me.Label11.Text = "Annual vehicle maintenance cost increase (due to aging)"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_P1
        '
        Me.LAB_P1.AutoSize = True
        Me.LAB_P1.Location = New System.Drawing.Point(304, 221)
        Me.LAB_P1.Name = "LAB_P1"
        Me.LAB_P1.Size = New System.Drawing.Size(15, 13)
        Me.LAB_P1.TabIndex = 96
        Me.LAB_P1.Text = "%"
        '
        'TXT_AnnualVehicleMaintenanceCostPercet
        '
        Me.TXT_AnnualVehicleMaintenanceCostPercet.Location = New System.Drawing.Point(203, 217)
        Me.TXT_AnnualVehicleMaintenanceCostPercet.Name = "TXT_AnnualVehicleMaintenanceCostPercet"
        Me.TXT_AnnualVehicleMaintenanceCostPercet.Size = New System.Drawing.Size(95, 20)
        Me.TXT_AnnualVehicleMaintenanceCostPercet.TabIndex = 95
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(6, 219)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(191, 16)
        Me.Label10.TabIndex = 94
        Me.Label10.Text = "Annual vehicle maintenance cost percentage"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_TIME
        '
        Me.LAB_TIME.AutoSize = True
        Me.LAB_TIME.Location = New System.Drawing.Point(304, 195)
        Me.LAB_TIME.Name = "LAB_TIME"
        Me.LAB_TIME.Size = New System.Drawing.Size(34, 13)
        Me.LAB_TIME.TabIndex = 93
        Me.LAB_TIME.Text = "Years"
        '
        'TXT_ReplacementLifeForTrains
        '
        Me.TXT_ReplacementLifeForTrains.Location = New System.Drawing.Point(203, 191)
        Me.TXT_ReplacementLifeForTrains.Name = "TXT_ReplacementLifeForTrains"
        Me.TXT_ReplacementLifeForTrains.Size = New System.Drawing.Size(95, 20)
        Me.TXT_ReplacementLifeForTrains.TabIndex = 92
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(20, 192)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(177, 16)
        Me.Label9.TabIndex = 91
        Me.Label9.Text = "Replacement life for trains"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_CUR2
        '
        Me.LAB_CUR2.AutoSize = True
        Me.LAB_CUR2.Location = New System.Drawing.Point(304, 169)
        Me.LAB_CUR2.Name = "LAB_CUR2"
        Me.LAB_CUR2.Size = New System.Drawing.Size(13, 13)
        Me.LAB_CUR2.TabIndex = 90
        Me.LAB_CUR2.Text = "$"
        '
        'TXT_PurchaseCostCoaches
        '
        Me.TXT_PurchaseCostCoaches.Location = New System.Drawing.Point(203, 165)
        Me.TXT_PurchaseCostCoaches.Name = "TXT_PurchaseCostCoaches"
        Me.TXT_PurchaseCostCoaches.Size = New System.Drawing.Size(95, 20)
        Me.TXT_PurchaseCostCoaches.TabIndex = 89
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(20, 166)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(177, 16)
        Me.Label7.TabIndex = 88
        Me.Label7.Text = "Purchase cost for Coach"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_CUR1
        '
        Me.LAB_CUR1.AutoSize = True
        Me.LAB_CUR1.Location = New System.Drawing.Point(304, 143)
        Me.LAB_CUR1.Name = "LAB_CUR1"
        Me.LAB_CUR1.Size = New System.Drawing.Size(13, 13)
        Me.LAB_CUR1.TabIndex = 87
        Me.LAB_CUR1.Text = "$"
        '
        'TXT_PurchaseCostEngines
        '
        Me.TXT_PurchaseCostEngines.Location = New System.Drawing.Point(203, 139)
        Me.TXT_PurchaseCostEngines.Name = "TXT_PurchaseCostEngines"
        Me.TXT_PurchaseCostEngines.Size = New System.Drawing.Size(95, 20)
        Me.TXT_PurchaseCostEngines.TabIndex = 86
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(20, 140)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(177, 16)
        Me.Label3.TabIndex = 85
        Me.Label3.Text = "Purchase cost for Engine"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_CMK4
        '
        Me.LAB_CMK4.AutoSize = True
        Me.LAB_CMK4.Location = New System.Drawing.Point(304, 102)
        Me.LAB_CMK4.Name = "LAB_CMK4"
        Me.LAB_CMK4.Size = New System.Drawing.Size(52, 13)
        Me.LAB_CMK4.TabIndex = 84
        Me.LAB_CMK4.Text = "$ per mile"
        '
        'LAB_CMK3
        '
        Me.LAB_CMK3.AutoSize = True
        Me.LAB_CMK3.Location = New System.Drawing.Point(304, 75)
        Me.LAB_CMK3.Name = "LAB_CMK3"
        Me.LAB_CMK3.Size = New System.Drawing.Size(52, 13)
        Me.LAB_CMK3.TabIndex = 83
        Me.LAB_CMK3.Text = "$ per mile"
        '
        'TXT_TravelCostPerCoachPerKMorMile
        '
        Me.TXT_TravelCostPerCoachPerKMorMile.Location = New System.Drawing.Point(203, 98)
        Me.TXT_TravelCostPerCoachPerKMorMile.Name = "TXT_TravelCostPerCoachPerKMorMile"
        Me.TXT_TravelCostPerCoachPerKMorMile.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TravelCostPerCoachPerKMorMile.TabIndex = 82
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(20, 99)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(177, 16)
        Me.Label5.TabIndex = 81
        Me.Label5.Text = "Travel cost for Coach"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TravelCostPerTrainPerKMorMile
        '
        Me.TXT_TravelCostPerTrainPerKMorMile.Location = New System.Drawing.Point(203, 72)
        Me.TXT_TravelCostPerTrainPerKMorMile.Name = "TXT_TravelCostPerTrainPerKMorMile"
        Me.TXT_TravelCostPerTrainPerKMorMile.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TravelCostPerTrainPerKMorMile.TabIndex = 80
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(20, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(177, 16)
        Me.Label6.TabIndex = 79
        Me.Label6.Text = "Travel cost for Engine"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_CMK2
        '
        Me.LAB_CMK2.AutoSize = True
        Me.LAB_CMK2.Location = New System.Drawing.Point(304, 50)
        Me.LAB_CMK2.Name = "LAB_CMK2"
        Me.LAB_CMK2.Size = New System.Drawing.Size(52, 13)
        Me.LAB_CMK2.TabIndex = 78
        Me.LAB_CMK2.Text = "$ per mile"
        '
        'LAB_CKM1
        '
        Me.LAB_CKM1.AutoSize = True
        Me.LAB_CKM1.Location = New System.Drawing.Point(304, 23)
        Me.LAB_CKM1.Name = "LAB_CKM1"
        Me.LAB_CKM1.Size = New System.Drawing.Size(52, 13)
        Me.LAB_CKM1.TabIndex = 77
        Me.LAB_CKM1.Text = "$ per mile"
        '
        'TXT_TotalOperatingCostPerCoachPerKmOrMile
        '
        Me.TXT_TotalOperatingCostPerCoachPerKmOrMile.Location = New System.Drawing.Point(203, 46)
        Me.TXT_TotalOperatingCostPerCoachPerKmOrMile.Name = "TXT_TotalOperatingCostPerCoachPerKmOrMile"
        Me.TXT_TotalOperatingCostPerCoachPerKmOrMile.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TotalOperatingCostPerCoachPerKmOrMile.TabIndex = 76
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(20, 47)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(177, 16)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = "Total operating cost for Coach"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TotalOperatingCostPerTrainPerKMorMile
        '
        Me.TXT_TotalOperatingCostPerTrainPerKMorMile.Location = New System.Drawing.Point(203, 20)
        Me.TXT_TotalOperatingCostPerTrainPerKMorMile.Name = "TXT_TotalOperatingCostPerTrainPerKMorMile"
        Me.TXT_TotalOperatingCostPerTrainPerKMorMile.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TotalOperatingCostPerTrainPerKMorMile.TabIndex = 74
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(20, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(177, 16)
        Me.Label1.TabIndex = 73
        Me.Label1.Text = "Total operating cost for Engine"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.LAB_CL1)
        Me.TabPage2.Controls.Add(Me.TXT_TunnelMaintenanceCostPerUnitLength)
        Me.TabPage2.Controls.Add(Me.Label14)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(792, 320)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2. Tunnel Maintenance"
        '
        'LAB_CL1
        '
        Me.LAB_CL1.AutoSize = True
        Me.LAB_CL1.Location = New System.Drawing.Point(304, 10)
        Me.LAB_CL1.Name = "LAB_CL1"
        Me.LAB_CL1.Size = New System.Drawing.Size(40, 13)
        Me.LAB_CL1.TabIndex = 87
        Me.LAB_CL1.Text = "$ per ft"
        '
        'TXT_TunnelMaintenanceCostPerUnitLength
        '
        Me.TXT_TunnelMaintenanceCostPerUnitLength.Location = New System.Drawing.Point(203, 6)
        Me.TXT_TunnelMaintenanceCostPerUnitLength.Name = "TXT_TunnelMaintenanceCostPerUnitLength"
        Me.TXT_TunnelMaintenanceCostPerUnitLength.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TunnelMaintenanceCostPerUnitLength.TabIndex = 86
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(20, 7)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(177, 16)
        Me.Label14.TabIndex = 85
        Me.Label14.Text = "Tunnel Maintenance Cost"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.LAB_CA2)
        Me.TabPage3.Controls.Add(Me.TXT_StationMaintenanceCostsPerSquareArea)
        Me.TabPage3.Controls.Add(Me.Label16)
        Me.TabPage3.Controls.Add(Me.LAB_CA1)
        Me.TabPage3.Controls.Add(Me.TXT_StationOperationalCost)
        Me.TabPage3.Controls.Add(Me.Label15)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(792, 320)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "3. Station Costs"
        '
        'LAB_CA2
        '
        Me.LAB_CA2.AutoSize = True
        Me.LAB_CA2.Location = New System.Drawing.Point(304, 33)
        Me.LAB_CA2.Name = "LAB_CA2"
        Me.LAB_CA2.Size = New System.Drawing.Size(46, 13)
        Me.LAB_CA2.TabIndex = 93
        Me.LAB_CA2.Text = "$ per ft2"
        '
        'TXT_StationMaintenanceCostsPerSquareArea
        '
        Me.TXT_StationMaintenanceCostsPerSquareArea.Location = New System.Drawing.Point(203, 29)
        Me.TXT_StationMaintenanceCostsPerSquareArea.Name = "TXT_StationMaintenanceCostsPerSquareArea"
        Me.TXT_StationMaintenanceCostsPerSquareArea.Size = New System.Drawing.Size(95, 20)
        Me.TXT_StationMaintenanceCostsPerSquareArea.TabIndex = 92
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(20, 30)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(177, 16)
        Me.Label16.TabIndex = 91
        Me.Label16.Text = "Station Maintenance Costs"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_CA1
        '
        Me.LAB_CA1.AutoSize = True
        Me.LAB_CA1.Location = New System.Drawing.Point(304, 7)
        Me.LAB_CA1.Name = "LAB_CA1"
        Me.LAB_CA1.Size = New System.Drawing.Size(46, 13)
        Me.LAB_CA1.TabIndex = 90
        Me.LAB_CA1.Text = "$ per ft2"
        '
        'TXT_StationOperationalCost
        '
        Me.TXT_StationOperationalCost.Location = New System.Drawing.Point(203, 3)
        Me.TXT_StationOperationalCost.Name = "TXT_StationOperationalCost"
        Me.TXT_StationOperationalCost.Size = New System.Drawing.Size(95, 20)
        Me.TXT_StationOperationalCost.TabIndex = 89
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(20, 4)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(177, 16)
        Me.Label15.TabIndex = 88
        Me.Label15.Text = "Station Operational Costs"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.LAB_CUR4)
        Me.TabPage4.Controls.Add(Me.TXT_MonthlyAdvStations)
        Me.TabPage4.Controls.Add(Me.Label25)
        Me.TabPage4.Controls.Add(Me.LAB_CUR3)
        Me.TabPage4.Controls.Add(Me.TXT_MonthlyAdvTrain)
        Me.TabPage4.Controls.Add(Me.Label24)
        Me.TabPage4.Controls.Add(Me.Label21)
        Me.TabPage4.Controls.Add(Me.TXT_AverageRevenueIncreasePercent)
        Me.TabPage4.Controls.Add(Me.Label22)
        Me.TabPage4.Controls.Add(Me.Label19)
        Me.TabPage4.Controls.Add(Me.TXT_AverageTimeFrameForIncrease)
        Me.TabPage4.Controls.Add(Me.Label20)
        Me.TabPage4.Controls.Add(Me.LAB_C1)
        Me.TabPage4.Controls.Add(Me.TXT_RevenuePerPassenger)
        Me.TabPage4.Controls.Add(Me.Label18)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(792, 320)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "4. Revenues"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(304, 59)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(15, 13)
        Me.Label21.TabIndex = 106
        Me.Label21.Text = "%"
        '
        'TXT_AverageRevenueIncreasePercent
        '
        Me.TXT_AverageRevenueIncreasePercent.Location = New System.Drawing.Point(204, 55)
        Me.TXT_AverageRevenueIncreasePercent.Name = "TXT_AverageRevenueIncreasePercent"
        Me.TXT_AverageRevenueIncreasePercent.Size = New System.Drawing.Size(95, 20)
        Me.TXT_AverageRevenueIncreasePercent.TabIndex = 105
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(21, 56)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(177, 16)
        Me.Label22.TabIndex = 104
        Me.Label22.Text = "Average fare increase"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(303, 33)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(34, 13)
        Me.Label19.TabIndex = 103
        Me.Label19.Text = "Years"
        '
        'TXT_AverageTimeFrameForIncrease
        '
        Me.TXT_AverageTimeFrameForIncrease.Location = New System.Drawing.Point(203, 29)
        Me.TXT_AverageTimeFrameForIncrease.Name = "TXT_AverageTimeFrameForIncrease"
        Me.TXT_AverageTimeFrameForIncrease.Size = New System.Drawing.Size(95, 20)
        Me.TXT_AverageTimeFrameForIncrease.TabIndex = 102
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(20, 30)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(177, 16)
        Me.Label20.TabIndex = 101
        Me.Label20.Text = "Time frame for fare increases"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_C1
        '
        Me.LAB_C1.AutoSize = True
        Me.LAB_C1.Location = New System.Drawing.Point(303, 252)
        Me.LAB_C1.Name = "LAB_C1"
        Me.LAB_C1.Size = New System.Drawing.Size(15, 13)
        Me.LAB_C1.TabIndex = 100
        Me.LAB_C1.Text = "%"
        Me.LAB_C1.Visible = False
        '
        'TXT_RevenuePerPassenger
        '
        Me.TXT_RevenuePerPassenger.Location = New System.Drawing.Point(203, 248)
        Me.TXT_RevenuePerPassenger.Name = "TXT_RevenuePerPassenger"
        Me.TXT_RevenuePerPassenger.Size = New System.Drawing.Size(95, 20)
        Me.TXT_RevenuePerPassenger.TabIndex = 91
        Me.TXT_RevenuePerPassenger.Visible = False
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(20, 249)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(177, 16)
        Me.Label18.TabIndex = 90
        Me.Label18.Text = "Initial Revenue per passenger"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label18.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.TXT_AnnualCostIncreaseDueToDerioration)
        Me.Panel3.Controls.Add(Me.Label17)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.TXT_AverageInflation)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.TXT_Name)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(800, 75)
        Me.Panel3.TabIndex = 74
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(309, 57)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(256, 13)
        Me.Label13.TabIndex = 102
        Me.Label13.Text = "% per year (on tunnel and station maintenance costs)"
        '
        'TXT_AnnualCostIncreaseDueToDerioration
        '
        Me.TXT_AnnualCostIncreaseDueToDerioration.Location = New System.Drawing.Point(208, 53)
        Me.TXT_AnnualCostIncreaseDueToDerioration.Name = "TXT_AnnualCostIncreaseDueToDerioration"
        Me.TXT_AnnualCostIncreaseDueToDerioration.Size = New System.Drawing.Size(95, 20)
        Me.TXT_AnnualCostIncreaseDueToDerioration.TabIndex = 101
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(25, 55)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(177, 16)
        Me.Label17.TabIndex = 100
        Me.Label17.Text = "Annual cost increase due to aging"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(308, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(15, 13)
        Me.Label4.TabIndex = 99
        Me.Label4.Text = "%"
        '
        'TXT_AverageInflation
        '
        Me.TXT_AverageInflation.Location = New System.Drawing.Point(207, 30)
        Me.TXT_AverageInflation.Name = "TXT_AverageInflation"
        Me.TXT_AverageInflation.Size = New System.Drawing.Size(95, 20)
        Me.TXT_AverageInflation.TabIndex = 98
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(24, 32)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(177, 16)
        Me.Label12.TabIndex = 97
        Me.Label12.Text = "Average Inflation"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_CUR3
        '
        Me.LAB_CUR3.AutoSize = True
        Me.LAB_CUR3.Location = New System.Drawing.Point(303, 93)
        Me.LAB_CUR3.Name = "LAB_CUR3"
        Me.LAB_CUR3.Size = New System.Drawing.Size(15, 13)
        Me.LAB_CUR3.TabIndex = 109
        Me.LAB_CUR3.Text = "%"
        '
        'TXT_MonthlyAdvTrain
        '
        Me.TXT_MonthlyAdvTrain.Location = New System.Drawing.Point(203, 90)
        Me.TXT_MonthlyAdvTrain.Name = "TXT_MonthlyAdvTrain"
        Me.TXT_MonthlyAdvTrain.Size = New System.Drawing.Size(95, 20)
        Me.TXT_MonthlyAdvTrain.TabIndex = 108
        '
        'Label24
        '
        Me.Label24.Location = New System.Drawing.Point(20, 82)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(177, 34)
        Me.Label24.TabIndex = 107
        Me.Label24.Text = "Monthly advertising revenue per running train"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_CUR4
        '
        Me.LAB_CUR4.AutoSize = True
        Me.LAB_CUR4.Location = New System.Drawing.Point(303, 132)
        Me.LAB_CUR4.Name = "LAB_CUR4"
        Me.LAB_CUR4.Size = New System.Drawing.Size(15, 13)
        Me.LAB_CUR4.TabIndex = 112
        Me.LAB_CUR4.Text = "%"
        '
        'TXT_MonthlyAdvStations
        '
        Me.TXT_MonthlyAdvStations.Location = New System.Drawing.Point(203, 129)
        Me.TXT_MonthlyAdvStations.Name = "TXT_MonthlyAdvStations"
        Me.TXT_MonthlyAdvStations.Size = New System.Drawing.Size(95, 20)
        Me.TXT_MonthlyAdvStations.TabIndex = 111
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(20, 121)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(177, 34)
        Me.Label25.TabIndex = 110
        Me.Label25.Text = "Monthly advertising revenue per Station"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_SubwayOperationalCostProf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.TBC)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SubwayOperationalCostProf"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Subway Operational Cost Profile Settings"
        Me.Panel1.ResumeLayout(False)
        Me.TBC.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents TBC As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TXT_TotalOperatingCostPerTrainPerKMorMile As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TXT_TotalOperatingCostPerCoachPerKmOrMile As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LAB_CMK2 As System.Windows.Forms.Label
    Friend WithEvents LAB_CKM1 As System.Windows.Forms.Label
    Friend WithEvents LAB_CMK4 As System.Windows.Forms.Label
    Friend WithEvents LAB_CMK3 As System.Windows.Forms.Label
    Friend WithEvents TXT_TravelCostPerCoachPerKMorMile As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_TravelCostPerTrainPerKMorMile As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents LAB_CUR1 As System.Windows.Forms.Label
    Friend WithEvents TXT_PurchaseCostEngines As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_CUR2 As System.Windows.Forms.Label
    Friend WithEvents TXT_PurchaseCostCoaches As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LAB_TIME As System.Windows.Forms.Label
    Friend WithEvents TXT_ReplacementLifeForTrains As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LAB_P1 As System.Windows.Forms.Label
    Friend WithEvents TXT_AnnualVehicleMaintenanceCostPercet As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LAB_P2 As System.Windows.Forms.Label
    Friend WithEvents TXT_AnnualMaintenanceCostIncreasePercent As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_AverageInflation As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents LAB_CL1 As System.Windows.Forms.Label
    Friend WithEvents TXT_TunnelMaintenanceCostPerUnitLength As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LAB_CA1 As System.Windows.Forms.Label
    Friend WithEvents TXT_StationOperationalCost As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents LAB_CA2 As System.Windows.Forms.Label
    Friend WithEvents TXT_StationMaintenanceCostsPerSquareArea As System.Windows.Forms.TextBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_AnnualCostIncreaseDueToDerioration As System.Windows.Forms.TextBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TXT_AverageRevenueIncreasePercent As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents TXT_AverageTimeFrameForIncrease As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents LAB_C1 As System.Windows.Forms.Label
    Friend WithEvents TXT_RevenuePerPassenger As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents LAB_CUR4 As System.Windows.Forms.Label
    Friend WithEvents TXT_MonthlyAdvStations As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents LAB_CUR3 As System.Windows.Forms.Label
    Friend WithEvents TXT_MonthlyAdvTrain As System.Windows.Forms.TextBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
End Class
End Namespace
