Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_UtilityDamageCost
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
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GeneralInfo = New System.Windows.Forms.GroupBox()
        Me.TXT_DmgCost_DistributionMultiplier = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_DmgCost_DistributionCost = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_DmgCost_RepairDays = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_DmgCost_MobilizationCost = New System.Windows.Forms.TextBox()
        Me.TXT_DmgCost_Tag = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_DmgCost_Name = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TXT_DmgCost_ReplacementCostPerUnitL = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_DmgCost_MinimumCostForRepair = New System.Windows.Forms.TextBox()
        Me.DGV_UtilityTypes = New System.Windows.Forms.DataGridView()
        Me.Utility_Types = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TabControl_Items = New System.Windows.Forms.TabControl()
        Me.TBC_SizeCost = New System.Windows.Forms.TabPage()
        Me.DGV_SizeCost = New System.Windows.Forms.DataGridView()
        Me.TBC_UtilityTypes = New System.Windows.Forms.TabPage()
        Me.TBC_MatTypes = New System.Windows.Forms.TabPage()
        Me.DGV_MatTypes = New System.Windows.Forms.DataGridView()
        Me.MaterialTypes = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TBC_Values = New System.Windows.Forms.TabPage()
        Me.DGV_VALS = New System.Windows.Forms.DataGridView()
        Me.TBC_ExcavationCost = New System.Windows.Forms.TabPage()
        Me.DGV_ExcavationCost = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GB_UtilityDmg = New System.Windows.Forms.GroupBox()
        Me.SizeCostX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SizeCostY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VALX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VALY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ExcavationCostX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ExcavationCostY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel3.SuspendLayout()
        Me.GeneralInfo.SuspendLayout()
        CType(Me.DGV_UtilityTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl_Items.SuspendLayout()
        Me.TBC_SizeCost.SuspendLayout()
        CType(Me.DGV_SizeCost, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBC_UtilityTypes.SuspendLayout()
        Me.TBC_MatTypes.SuspendLayout()
        CType(Me.DGV_MatTypes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBC_Values.SuspendLayout()
        CType(Me.DGV_VALS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TBC_ExcavationCost.SuspendLayout()
        CType(Me.DGV_ExcavationCost, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GB_UtilityDmg.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 893)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(6)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1237, 65)
        Me.Panel3.TabIndex = 86
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "0681edad-9673-4030-92c0-aab988357992"
        Me.BTNOk.Location = New System.Drawing.Point(899, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(150, 65)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(1049, 0)
        Me.Panel8.Margin = New System.Windows.Forms.Padding(6)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(38, 65)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "c9090daf-4e34-4aec-b2ce-39ffff990b5b"
        Me.BTNCancel.Location = New System.Drawing.Point(1087, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(150, 65)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'GeneralInfo
        '
        Me.GeneralInfo.Controls.Add(Me.TXT_DmgCost_DistributionMultiplier)
        Me.GeneralInfo.Controls.Add(Me.Label7)
        Me.GeneralInfo.Controls.Add(Me.Label5)
        Me.GeneralInfo.Controls.Add(Me.TXT_DmgCost_DistributionCost)
        Me.GeneralInfo.Controls.Add(Me.Label6)
        Me.GeneralInfo.Controls.Add(Me.TXT_DmgCost_RepairDays)
        Me.GeneralInfo.Controls.Add(Me.Label4)
        Me.GeneralInfo.Controls.Add(Me.Label2)
        Me.GeneralInfo.Controls.Add(Me.TXT_DmgCost_MobilizationCost)
        Me.GeneralInfo.Controls.Add(Me.TXT_DmgCost_Tag)
        Me.GeneralInfo.Controls.Add(Me.Label1)
        Me.GeneralInfo.Controls.Add(Me.TXT_DmgCost_Name)
        Me.GeneralInfo.Controls.Add(Me.Label22)
        Me.GeneralInfo.Controls.Add(Me.TXT_DmgCost_ReplacementCostPerUnitL)
        Me.GeneralInfo.Controls.Add(Me.Label3)
        Me.GeneralInfo.Controls.Add(Me.TXT_DmgCost_MinimumCostForRepair)
        Me.GeneralInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.GeneralInfo.Location = New System.Drawing.Point(3, 27)
        Me.GeneralInfo.Margin = New System.Windows.Forms.Padding(6)
        Me.GeneralInfo.Name = "GeneralInfo"
        Me.GeneralInfo.Padding = New System.Windows.Forms.Padding(6)
        Me.GeneralInfo.Size = New System.Drawing.Size(1231, 307)
        Me.GeneralInfo.TabIndex = 92
        Me.GeneralInfo.TabStop = False
        Me.GeneralInfo.Text = "1. Name and Basic Data"
        '
        'TXT_DmgCost_DistributionMultiplier
        '
        Me.TXT_DmgCost_DistributionMultiplier.Location = New System.Drawing.Point(325, 202)
        Me.TXT_DmgCost_DistributionMultiplier.Margin = New System.Windows.Forms.Padding(6)
        Me.TXT_DmgCost_DistributionMultiplier.Name = "TXT_DmgCost_DistributionMultiplier"
        Me.TXT_DmgCost_DistributionMultiplier.Size = New System.Drawing.Size(216, 31)
        Me.TXT_DmgCost_DistributionMultiplier.TabIndex = 101
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(0, 145)
        Me.Label7.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(303, 34)
        Me.Label7.TabIndex = 106
        Me.Label7.Text = "Disruption Cost (per incident)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(1, 202)
        Me.Label5.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(302, 31)
        Me.Label5.TabIndex = 102
        Me.Label5.Text = "Disruption Cost Multiplier"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DmgCost_DistributionCost
        '
        Me.TXT_DmgCost_DistributionCost.Location = New System.Drawing.Point(325, 145)
        Me.TXT_DmgCost_DistributionCost.Margin = New System.Windows.Forms.Padding(6)
        Me.TXT_DmgCost_DistributionCost.Name = "TXT_DmgCost_DistributionCost"
        Me.TXT_DmgCost_DistributionCost.Size = New System.Drawing.Size(216, 31)
        Me.TXT_DmgCost_DistributionCost.TabIndex = 105
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(625, 89)
        Me.Label6.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(328, 31)
        Me.Label6.TabIndex = 104
        Me.Label6.Text = "Repair Delay (Days)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DmgCost_RepairDays
        '
        Me.TXT_DmgCost_RepairDays.Location = New System.Drawing.Point(990, 92)
        Me.TXT_DmgCost_RepairDays.Margin = New System.Windows.Forms.Padding(6)
        Me.TXT_DmgCost_RepairDays.Name = "TXT_DmgCost_RepairDays"
        Me.TXT_DmgCost_RepairDays.Size = New System.Drawing.Size(216, 31)
        Me.TXT_DmgCost_RepairDays.TabIndex = 103
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(630, 202)
        Me.Label4.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(323, 31)
        Me.Label4.TabIndex = 100
        Me.Label4.Text = "Mobilization Cost Per Incident"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(14, 92)
        Me.Label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 31)
        Me.Label2.TabIndex = 96
        Me.Label2.Text = "Tag"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DmgCost_MobilizationCost
        '
        Me.TXT_DmgCost_MobilizationCost.Location = New System.Drawing.Point(990, 202)
        Me.TXT_DmgCost_MobilizationCost.Margin = New System.Windows.Forms.Padding(6)
        Me.TXT_DmgCost_MobilizationCost.Name = "TXT_DmgCost_MobilizationCost"
        Me.TXT_DmgCost_MobilizationCost.Size = New System.Drawing.Size(216, 31)
        Me.TXT_DmgCost_MobilizationCost.TabIndex = 99
        '
        'TXT_DmgCost_Tag
        '
        Me.TXT_DmgCost_Tag.Location = New System.Drawing.Point(129, 92)
        Me.TXT_DmgCost_Tag.Margin = New System.Windows.Forms.Padding(6)
        Me.TXT_DmgCost_Tag.Name = "TXT_DmgCost_Tag"
        Me.TXT_DmgCost_Tag.Size = New System.Drawing.Size(412, 31)
        Me.TXT_DmgCost_Tag.TabIndex = 95
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(14, 42)
        Me.Label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 31)
        Me.Label1.TabIndex = 70
        Me.Label1.Text = "Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DmgCost_Name
        '
        Me.TXT_DmgCost_Name.Location = New System.Drawing.Point(129, 36)
        Me.TXT_DmgCost_Name.Margin = New System.Windows.Forms.Padding(6)
        Me.TXT_DmgCost_Name.Name = "TXT_DmgCost_Name"
        Me.TXT_DmgCost_Name.Size = New System.Drawing.Size(412, 31)
        Me.TXT_DmgCost_Name.TabIndex = 8
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(630, 145)
        Me.Label22.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(323, 31)
        Me.Label22.TabIndex = 93
        Me.Label22.Text = "Replacement Cost Per Unit"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DmgCost_ReplacementCostPerUnitL
        '
        Me.TXT_DmgCost_ReplacementCostPerUnitL.Location = New System.Drawing.Point(990, 145)
        Me.TXT_DmgCost_ReplacementCostPerUnitL.Margin = New System.Windows.Forms.Padding(6)
        Me.TXT_DmgCost_ReplacementCostPerUnitL.Name = "TXT_DmgCost_ReplacementCostPerUnitL"
        Me.TXT_DmgCost_ReplacementCostPerUnitL.Size = New System.Drawing.Size(216, 31)
        Me.TXT_DmgCost_ReplacementCostPerUnitL.TabIndex = 90
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(635, 36)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(318, 31)
        Me.Label3.TabIndex = 98
        Me.Label3.Text = "Minimum Cost For Repair"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DmgCost_MinimumCostForRepair
        '
        Me.TXT_DmgCost_MinimumCostForRepair.Location = New System.Drawing.Point(990, 36)
        Me.TXT_DmgCost_MinimumCostForRepair.Margin = New System.Windows.Forms.Padding(6)
        Me.TXT_DmgCost_MinimumCostForRepair.Name = "TXT_DmgCost_MinimumCostForRepair"
        Me.TXT_DmgCost_MinimumCostForRepair.Size = New System.Drawing.Size(216, 31)
        Me.TXT_DmgCost_MinimumCostForRepair.TabIndex = 97
        '
        'DGV_UtilityTypes
        '
        Me.DGV_UtilityTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_UtilityTypes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Utility_Types})
        Me.DGV_UtilityTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_UtilityTypes.Location = New System.Drawing.Point(3, 3)
        Me.DGV_UtilityTypes.Name = "DGV_UtilityTypes"
        Me.DGV_UtilityTypes.RowHeadersWidth = 82
        Me.DGV_UtilityTypes.RowTemplate.Height = 33
        Me.DGV_UtilityTypes.Size = New System.Drawing.Size(769, 464)
        Me.DGV_UtilityTypes.TabIndex = 95
        '
        'Utility_Types
        '
        Me.Utility_Types.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Utility_Types.HeaderText = "Utility Types"
        Me.Utility_Types.Items.AddRange(New Object() {"UTILITY NOT DEFINED", "UTILITY GAS", "UTILITY WATER", "UTILITY SEWER", "UTILITY ELECTRICAL", "UTILITY COMMUNICATION", "UTILITY OTHER"})
        Me.Utility_Types.MinimumWidth = 10
        Me.Utility_Types.Name = "Utility_Types"
        '
        'TabControl_Items
        '
        Me.TabControl_Items.Controls.Add(Me.TBC_SizeCost)
        Me.TabControl_Items.Controls.Add(Me.TBC_UtilityTypes)
        Me.TabControl_Items.Controls.Add(Me.TBC_MatTypes)
        Me.TabControl_Items.Controls.Add(Me.TBC_Values)
        Me.TabControl_Items.Controls.Add(Me.TBC_ExcavationCost)
        Me.TabControl_Items.Location = New System.Drawing.Point(3, 27)
        Me.TabControl_Items.Name = "TabControl_Items"
        Me.TabControl_Items.SelectedIndex = 0
        Me.TabControl_Items.Size = New System.Drawing.Size(791, 517)
        Me.TabControl_Items.TabIndex = 96
        '
        'TBC_SizeCost
        '
        Me.TBC_SizeCost.Controls.Add(Me.DGV_SizeCost)
        Me.TBC_SizeCost.Location = New System.Drawing.Point(8, 39)
        Me.TBC_SizeCost.Name = "TBC_SizeCost"
        Me.TBC_SizeCost.Padding = New System.Windows.Forms.Padding(3)
        Me.TBC_SizeCost.Size = New System.Drawing.Size(775, 470)
        Me.TBC_SizeCost.TabIndex = 0
        Me.TBC_SizeCost.Text = "Size Cost"
        Me.TBC_SizeCost.UseVisualStyleBackColor = True
        '
        'DGV_SizeCost
        '
        Me.DGV_SizeCost.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SizeCost.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SizeCostX, Me.SizeCostY})
        Me.DGV_SizeCost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_SizeCost.Location = New System.Drawing.Point(3, 3)
        Me.DGV_SizeCost.Name = "DGV_SizeCost"
        Me.DGV_SizeCost.RowHeadersWidth = 82
        Me.DGV_SizeCost.RowTemplate.Height = 33
        Me.DGV_SizeCost.Size = New System.Drawing.Size(769, 464)
        Me.DGV_SizeCost.TabIndex = 97
        '
        'TBC_UtilityTypes
        '
        Me.TBC_UtilityTypes.Controls.Add(Me.DGV_UtilityTypes)
        Me.TBC_UtilityTypes.Location = New System.Drawing.Point(8, 39)
        Me.TBC_UtilityTypes.Name = "TBC_UtilityTypes"
        Me.TBC_UtilityTypes.Padding = New System.Windows.Forms.Padding(3)
        Me.TBC_UtilityTypes.Size = New System.Drawing.Size(775, 470)
        Me.TBC_UtilityTypes.TabIndex = 1
        Me.TBC_UtilityTypes.Text = "Utility Types"
        Me.TBC_UtilityTypes.UseVisualStyleBackColor = True
        '
        'TBC_MatTypes
        '
        Me.TBC_MatTypes.Controls.Add(Me.DGV_MatTypes)
        Me.TBC_MatTypes.Location = New System.Drawing.Point(8, 39)
        Me.TBC_MatTypes.Name = "TBC_MatTypes"
        Me.TBC_MatTypes.Size = New System.Drawing.Size(775, 470)
        Me.TBC_MatTypes.TabIndex = 2
        Me.TBC_MatTypes.Text = "Material Types"
        Me.TBC_MatTypes.UseVisualStyleBackColor = True
        '
        'DGV_MatTypes
        '
        Me.DGV_MatTypes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_MatTypes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MaterialTypes})
        Me.DGV_MatTypes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_MatTypes.Location = New System.Drawing.Point(0, 0)
        Me.DGV_MatTypes.Name = "DGV_MatTypes"
        Me.DGV_MatTypes.RowHeadersWidth = 82
        Me.DGV_MatTypes.RowTemplate.Height = 33
        Me.DGV_MatTypes.Size = New System.Drawing.Size(775, 470)
        Me.DGV_MatTypes.TabIndex = 98
        '
        'MaterialTypes
        '
        Me.MaterialTypes.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.MaterialTypes.HeaderText = "Material Types"
        Me.MaterialTypes.Items.AddRange(New Object() {"Undefined", "Reinforced Concrete Pipe (RCP)", "Brick", "Welded Steel Pipe (WSP)", "Cast In Place concrete (CIP)", "Terra Cotta Pipe (TCP)", "Vitrified Clay Pipe (VCP)", "Ductile Iron Pipe (DIP)", "Cast Iron Pipe", "PVC"})
        Me.MaterialTypes.MinimumWidth = 10
        Me.MaterialTypes.Name = "MaterialTypes"
        '
        'TBC_Values
        '
        Me.TBC_Values.Controls.Add(Me.DGV_VALS)
        Me.TBC_Values.Location = New System.Drawing.Point(8, 39)
        Me.TBC_Values.Name = "TBC_Values"
        Me.TBC_Values.Size = New System.Drawing.Size(775, 470)
        Me.TBC_Values.TabIndex = 3
        Me.TBC_Values.Text = "Values"
        Me.TBC_Values.UseVisualStyleBackColor = True
        '
        'DGV_VALS
        '
        Me.DGV_VALS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_VALS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.VALX, Me.VALY})
        Me.DGV_VALS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_VALS.Location = New System.Drawing.Point(0, 0)
        Me.DGV_VALS.Name = "DGV_VALS"
        Me.DGV_VALS.RowHeadersWidth = 82
        Me.DGV_VALS.RowTemplate.Height = 33
        Me.DGV_VALS.Size = New System.Drawing.Size(775, 470)
        Me.DGV_VALS.TabIndex = 98
        '
        'TBC_ExcavationCost
        '
        Me.TBC_ExcavationCost.Controls.Add(Me.DGV_ExcavationCost)
        Me.TBC_ExcavationCost.Location = New System.Drawing.Point(8, 39)
        Me.TBC_ExcavationCost.Name = "TBC_ExcavationCost"
        Me.TBC_ExcavationCost.Size = New System.Drawing.Size(775, 470)
        Me.TBC_ExcavationCost.TabIndex = 4
        Me.TBC_ExcavationCost.Text = "Excavation Cost"
        Me.TBC_ExcavationCost.UseVisualStyleBackColor = True
        '
        'DGV_ExcavationCost
        '
        Me.DGV_ExcavationCost.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_ExcavationCost.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ExcavationCostX, Me.ExcavationCostY})
        Me.DGV_ExcavationCost.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_ExcavationCost.Location = New System.Drawing.Point(0, 0)
        Me.DGV_ExcavationCost.Name = "DGV_ExcavationCost"
        Me.DGV_ExcavationCost.RowHeadersWidth = 82
        Me.DGV_ExcavationCost.RowTemplate.Height = 33
        Me.DGV_ExcavationCost.Size = New System.Drawing.Size(775, 470)
        Me.DGV_ExcavationCost.TabIndex = 98
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TabControl_Items)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(3, 334)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1231, 547)
        Me.GroupBox1.TabIndex = 94
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "2. Data information"
        '
        'GB_UtilityDmg
        '
        Me.GB_UtilityDmg.Controls.Add(Me.GroupBox1)
        Me.GB_UtilityDmg.Controls.Add(Me.GeneralInfo)
        Me.GB_UtilityDmg.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GB_UtilityDmg.Location = New System.Drawing.Point(0, 0)
        Me.GB_UtilityDmg.Name = "GB_UtilityDmg"
        Me.GB_UtilityDmg.Size = New System.Drawing.Size(1237, 893)
        Me.GB_UtilityDmg.TabIndex = 95
        Me.GB_UtilityDmg.TabStop = False
        '
        'SizeCostX
        '
        Me.SizeCostX.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.SizeCostX.HeaderText = "Size Diameter"
        Me.SizeCostX.MinimumWidth = 10
        Me.SizeCostX.Name = "SizeCostX"
        '
        'SizeCostY
        '
        Me.SizeCostY.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.SizeCostY.HeaderText = "Size Cost"
        Me.SizeCostY.MinimumWidth = 10
        Me.SizeCostY.Name = "SizeCostY"
        '
        'VALX
        '
        Me.VALX.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.VALX.HeaderText = "Damage category"
        Me.VALX.MinimumWidth = 10
        Me.VALX.Name = "VALX"
        '
        'VALY
        '
        Me.VALY.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.VALY.HeaderText = "Cost Factor"
        Me.VALY.MinimumWidth = 10
        Me.VALY.Name = "VALY"
        '
        'ExcavationCostX
        '
        Me.ExcavationCostX.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ExcavationCostX.HeaderText = "Excavation Depth"
        Me.ExcavationCostX.MinimumWidth = 10
        Me.ExcavationCostX.Name = "ExcavationCostX"
        '
        'ExcavationCostY
        '
        Me.ExcavationCostY.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.ExcavationCostY.HeaderText = "Excavation Cost"
        Me.ExcavationCostY.MinimumWidth = 10
        Me.ExcavationCostY.Name = "ExcavationCostY"
        '
        'FRM_UtilityDamageCost
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1237, 958)
        Me.Controls.Add(Me.GB_UtilityDmg)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_UtilityDamageCost"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Utility Damage Cost Profile"
        Me.Panel3.ResumeLayout(False)
        Me.GeneralInfo.ResumeLayout(False)
        Me.GeneralInfo.PerformLayout()
        CType(Me.DGV_UtilityTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl_Items.ResumeLayout(False)
        Me.TBC_SizeCost.ResumeLayout(False)
        CType(Me.DGV_SizeCost, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBC_UtilityTypes.ResumeLayout(False)
        Me.TBC_MatTypes.ResumeLayout(False)
        CType(Me.DGV_MatTypes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBC_Values.ResumeLayout(False)
        CType(Me.DGV_VALS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TBC_ExcavationCost.ResumeLayout(False)
        CType(Me.DGV_ExcavationCost, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GB_UtilityDmg.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GeneralInfo As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TXT_DmgCost_Name As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TXT_DmgCost_Tag As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents TXT_DmgCost_RepairDays As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents TXT_DmgCost_DistributionCost As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_DmgCost_MobilizationCost As TextBox
    Friend WithEvents TXT_DmgCost_MinimumCostForRepair As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents TXT_DmgCost_DistributionMultiplier As TextBox
    Friend WithEvents Label22 As Label
    Friend WithEvents TXT_DmgCost_ReplacementCostPerUnitL As TextBox
    Private WithEvents DGV_UtilityTypes As DataGridView
    Friend WithEvents Utility_Types As DataGridViewComboBoxColumn
    Friend WithEvents TabControl_Items As TabControl
    Friend WithEvents TBC_SizeCost As TabPage
    Friend WithEvents TBC_UtilityTypes As TabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents TBC_MatTypes As TabPage
    Friend WithEvents TBC_Values As TabPage
    Friend WithEvents TBC_ExcavationCost As TabPage
    Friend WithEvents DGV_SizeCost As DataGridView
    Friend WithEvents DGV_MatTypes As DataGridView
    Friend WithEvents DGV_VALS As DataGridView
    Friend WithEvents DGV_ExcavationCost As DataGridView
    Friend WithEvents GB_UtilityDmg As GroupBox
    Friend WithEvents MaterialTypes As DataGridViewComboBoxColumn
    Friend WithEvents SizeCostX As DataGridViewTextBoxColumn
    Friend WithEvents SizeCostY As DataGridViewTextBoxColumn
    Friend WithEvents VALX As DataGridViewTextBoxColumn
    Friend WithEvents VALY As DataGridViewTextBoxColumn
    Friend WithEvents ExcavationCostX As DataGridViewTextBoxColumn
    Friend WithEvents ExcavationCostY As DataGridViewTextBoxColumn
End Class
End Namespace
