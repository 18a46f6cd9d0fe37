Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TunnelCostEstimation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_TunnelCostEstimation))
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBX_Analysis = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PANEL_LOC = New System.Windows.Forms.Panel()
        Me.DRP = New Elegant.Ui.DropDown()
        Me.PopupMenu1 = New Elegant.Ui.PopupMenu(Me.components)
        Me.BTN_US_AVERAGE = New Elegant.Ui.Button()
        Me.BTN_UK = New Elegant.Ui.Button()
        Me.BTN_AU = New Elegant.Ui.Button()
        Me.BTN_FRANCE = New Elegant.Ui.Button()
        Me.BTN_SPAIN = New Elegant.Ui.Button()
        Me.BTN_ME = New Elegant.Ui.Button()
        Me.BTN_India = New Elegant.Ui.Button()
        Me.BTN_CHINA = New Elegant.Ui.Button()
        Me.BTN_SEASIA = New Elegant.Ui.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_LocationFactor = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CBX_Location = New System.Windows.Forms.ComboBox()
        Me.PAN_WEIGH_FACTORS = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_CostLAB = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_CostMAT = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_CostGEO = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_InflactionFactor = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PAN_CostCurve = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_CostCurve = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_CostCurve = New System.Windows.Forms.ComboBox()
        Me.Panel3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PANEL_LOC.SuspendLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_WEIGH_FACTORS.SuspendLayout()
        Me.PAN_CostCurve.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 380)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(720, 34)
        Me.Panel3.TabIndex = 85
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "74f96953-631b-42f5-b5fb-bb0314ca2cf3"
        Me.BTNOk.Location = New System.Drawing.Point(551, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(626, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "08ea781b-040d-4f26-83d1-04c8f51eb467"
        Me.BTNCancel.Location = New System.Drawing.Point(645, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.CBX_Analysis)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(720, 48)
        Me.GroupBox1.TabIndex = 86
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Cost Estimation Analysis Type"
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(12, 21)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(146, 16)
        Me.Label9.TabIndex = 73
        Me.Label9.Text = "Analysis Type"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Analysis
        '
        Me.CBX_Analysis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Analysis.FormattingEnabled = True
        Me.CBX_Analysis.Items.AddRange(New Object() {"Cost estimation not performed", "Planning level estimate"})
        Me.CBX_Analysis.Location = New System.Drawing.Point(163, 19)
        Me.CBX_Analysis.Name = "CBX_Analysis"
        Me.CBX_Analysis.Size = New System.Drawing.Size(258, 21)
        Me.CBX_Analysis.TabIndex = 72
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PANEL_LOC)
        Me.GroupBox2.Controls.Add(Me.Label12)
        Me.GroupBox2.Controls.Add(Me.CBX_Location)
        Me.GroupBox2.Controls.Add(Me.PAN_WEIGH_FACTORS)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TXT_InflactionFactor)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.PAN_CostCurve)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.CBX_CostCurve)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 48)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(720, 282)
        Me.GroupBox2.TabIndex = 87
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Planning Level Cost Curve Selection"
        '
        'PANEL_LOC
        '
        Me.PANEL_LOC.Controls.Add(Me.DRP)
        Me.PANEL_LOC.Controls.Add(Me.Label13)
        Me.PANEL_LOC.Controls.Add(Me.TXT_LocationFactor)
        Me.PANEL_LOC.Location = New System.Drawing.Point(80, 229)
        Me.PANEL_LOC.Name = "PANEL_LOC"
        Me.PANEL_LOC.Size = New System.Drawing.Size(417, 37)
        Me.PANEL_LOC.TabIndex = 92
        Me.PANEL_LOC.Visible = False
        '
        'DRP
        '
        Me.DRP.Id = "f34d86ba-7f68-4b0f-a51b-f9aa4a3ec0ae"
        Me.DRP.Location = New System.Drawing.Point(244, 2)
        Me.DRP.Name = "DRP"
        Me.DRP.Popup = Me.PopupMenu1
        Me.DRP.Size = New System.Drawing.Size(97, 18)
        Me.DRP.TabIndex = 75
        Me.DRP.Text = "Intl."
        '
        'PopupMenu1
        '
        Me.PopupMenu1.Items.AddRange(New System.Windows.Forms.Control() {Me.BTN_US_AVERAGE, Me.BTN_UK, Me.BTN_AU, Me.BTN_FRANCE, Me.BTN_SPAIN, Me.BTN_ME, Me.BTN_India, Me.BTN_CHINA, Me.BTN_SEASIA})
        Me.PopupMenu1.KeepPopupsWithOffsetPlacementWithinPlacementArea = False
        Me.PopupMenu1.PlacementMode = Elegant.Ui.PopupPlacementMode.Bottom
        Me.PopupMenu1.Size = New System.Drawing.Size(100, 100)
        '
        'BTN_US_AVERAGE
        '
        Me.BTN_US_AVERAGE.Id = "544a7f0b-ef00-4521-895b-12c0b9b91100"
        Me.BTN_US_AVERAGE.Location = New System.Drawing.Point(2, 2)
        Me.BTN_US_AVERAGE.Name = "BTN_US_AVERAGE"
        Me.BTN_US_AVERAGE.Size = New System.Drawing.Size(177, 23)
        Me.BTN_US_AVERAGE.TabIndex = 3
        Me.BTN_US_AVERAGE.Tag = "1"
        Me.BTN_US_AVERAGE.Text = "USA Average = 1"
        '
        'BTN_UK
        '
        Me.BTN_UK.Id = "9fa74f3e-b246-472d-b6f3-717d6e01e790"
        Me.BTN_UK.Location = New System.Drawing.Point(2, 25)
        Me.BTN_UK.Name = "BTN_UK"
        Me.BTN_UK.Size = New System.Drawing.Size(177, 23)
        Me.BTN_UK.TabIndex = 4
        Me.BTN_UK.Tag = "0.6"
        Me.BTN_UK.Text = "UK = 0.6"
        '
        'BTN_AU
        '
        Me.BTN_AU.Id = "5f40ed12-c38f-4dc8-a368-b9f584e0ed42"
        Me.BTN_AU.Location = New System.Drawing.Point(2, 48)
        Me.BTN_AU.Name = "BTN_AU"
        Me.BTN_AU.Size = New System.Drawing.Size(177, 23)
        Me.BTN_AU.TabIndex = 6
        Me.BTN_AU.Tag = "0.47"
        Me.BTN_AU.Text = "AU/ANZ = 0.47"
        '
        'BTN_FRANCE
        '
        Me.BTN_FRANCE.Id = "015bec07-e05e-473f-86fa-38e8890df09c"
        Me.BTN_FRANCE.Location = New System.Drawing.Point(2, 71)
        Me.BTN_FRANCE.Name = "BTN_FRANCE"
        Me.BTN_FRANCE.Size = New System.Drawing.Size(177, 23)
        Me.BTN_FRANCE.TabIndex = 5
        Me.BTN_FRANCE.Tag = "0.43"
        Me.BTN_FRANCE.Text = "France= 0.43"
        '
        'BTN_SPAIN
        '
        Me.BTN_SPAIN.Id = "4d8bf058-9bc9-423f-a5ea-410baad40118"
        Me.BTN_SPAIN.Location = New System.Drawing.Point(2, 94)
        Me.BTN_SPAIN.Name = "BTN_SPAIN"
        Me.BTN_SPAIN.Size = New System.Drawing.Size(177, 23)
        Me.BTN_SPAIN.TabIndex = 8
        Me.BTN_SPAIN.Tag = "0.33"
        Me.BTN_SPAIN.Text = "Spain = 0.33"
        '
        'BTN_ME
        '
        Me.BTN_ME.Id = "4d5fad69-3ab5-4eb0-96f1-d439fbdb9233"
        Me.BTN_ME.Location = New System.Drawing.Point(2, 117)
        Me.BTN_ME.Name = "BTN_ME"
        Me.BTN_ME.Size = New System.Drawing.Size(177, 23)
        Me.BTN_ME.TabIndex = 7
        Me.BTN_ME.Tag = "0.413"
        Me.BTN_ME.Text = "Middle East = 0.413"
        '
        'BTN_India
        '
        Me.BTN_India.Id = "cbe92f49-899c-4b07-806f-be31cc4ae26b"
        Me.BTN_India.Location = New System.Drawing.Point(2, 140)
        Me.BTN_India.Name = "BTN_India"
        Me.BTN_India.Size = New System.Drawing.Size(177, 23)
        Me.BTN_India.TabIndex = 9
        Me.BTN_India.Tag = "0.284"
        Me.BTN_India.Text = "India = 0.284"
        '
        'BTN_CHINA
        '
        Me.BTN_CHINA.Id = "677ec2b7-b571-4d77-a7c8-192bc3ba0049"
        Me.BTN_CHINA.Location = New System.Drawing.Point(2, 163)
        Me.BTN_CHINA.Name = "BTN_CHINA"
        Me.BTN_CHINA.Size = New System.Drawing.Size(177, 23)
        Me.BTN_CHINA.TabIndex = 10
        Me.BTN_CHINA.Tag = "0.215"
        Me.BTN_CHINA.Text = "China = 0.215"
        '
        'BTN_SEASIA
        '
        Me.BTN_SEASIA.Id = "fccb3ee2-aa4b-4fbc-91cf-7cfc9296eef4"
        Me.BTN_SEASIA.Location = New System.Drawing.Point(2, 186)
        Me.BTN_SEASIA.Name = "BTN_SEASIA"
        Me.BTN_SEASIA.Size = New System.Drawing.Size(177, 23)
        Me.BTN_SEASIA.TabIndex = 11
        Me.BTN_SEASIA.Tag = "0.311"
        Me.BTN_SEASIA.Text = "South East Asia =0.311"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(3, 4)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(115, 16)
        Me.Label13.TabIndex = 74
        Me.Label13.Text = "Location Cost Factor"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_LocationFactor
        '
        Me.TXT_LocationFactor.Location = New System.Drawing.Point(145, 0)
        Me.TXT_LocationFactor.Name = "TXT_LocationFactor"
        Me.TXT_LocationFactor.Size = New System.Drawing.Size(93, 20)
        Me.TXT_LocationFactor.TabIndex = 73
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(12, 204)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(146, 16)
        Me.Label12.TabIndex = 91
        Me.Label12.Text = "Location Costs"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Location
        '
        Me.CBX_Location.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Location.FormattingEnabled = True
        Me.CBX_Location.Items.AddRange(New Object() {"From defined location material-labor cost factors", "Multiply times internanational or other factor"})
        Me.CBX_Location.Location = New System.Drawing.Point(163, 202)
        Me.CBX_Location.Name = "CBX_Location"
        Me.CBX_Location.Size = New System.Drawing.Size(258, 21)
        Me.CBX_Location.TabIndex = 90
        '
        'PAN_WEIGH_FACTORS
        '
        Me.PAN_WEIGH_FACTORS.Controls.Add(Me.Label10)
        Me.PAN_WEIGH_FACTORS.Controls.Add(Me.Label11)
        Me.PAN_WEIGH_FACTORS.Controls.Add(Me.TXT_CostLAB)
        Me.PAN_WEIGH_FACTORS.Controls.Add(Me.Label6)
        Me.PAN_WEIGH_FACTORS.Controls.Add(Me.Label7)
        Me.PAN_WEIGH_FACTORS.Controls.Add(Me.TXT_CostMAT)
        Me.PAN_WEIGH_FACTORS.Controls.Add(Me.Label5)
        Me.PAN_WEIGH_FACTORS.Controls.Add(Me.Label4)
        Me.PAN_WEIGH_FACTORS.Controls.Add(Me.TXT_CostGEO)
        Me.PAN_WEIGH_FACTORS.Location = New System.Drawing.Point(3, 104)
        Me.PAN_WEIGH_FACTORS.Name = "PAN_WEIGH_FACTORS"
        Me.PAN_WEIGH_FACTORS.Size = New System.Drawing.Size(452, 92)
        Me.PAN_WEIGH_FACTORS.TabIndex = 89
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(417, 63)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(15, 13)
        Me.Label10.TabIndex = 88
        Me.Label10.Text = "%"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(68, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(249, 16)
        Me.Label11.TabIndex = 87
        Me.Label11.Text = "Cost Contribution due Labor-Equipment"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CostLAB
        '
        Me.TXT_CostLAB.Location = New System.Drawing.Point(321, 58)
        Me.TXT_CostLAB.Name = "TXT_CostLAB"
        Me.TXT_CostLAB.Size = New System.Drawing.Size(93, 20)
        Me.TXT_CostLAB.TabIndex = 86
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(417, 37)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(15, 13)
        Me.Label6.TabIndex = 85
        Me.Label6.Text = "%"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(68, 34)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(249, 16)
        Me.Label7.TabIndex = 84
        Me.Label7.Text = "Cost Contribution due Materials"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CostMAT
        '
        Me.TXT_CostMAT.Location = New System.Drawing.Point(321, 32)
        Me.TXT_CostMAT.Name = "TXT_CostMAT"
        Me.TXT_CostMAT.Size = New System.Drawing.Size(93, 20)
        Me.TXT_CostMAT.TabIndex = 83
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(417, 12)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(15, 13)
        Me.Label5.TabIndex = 82
        Me.Label5.Text = "%"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(68, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(249, 16)
        Me.Label4.TabIndex = 81
        Me.Label4.Text = "Cost Contribution due to Geology (RMR)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CostGEO
        '
        Me.TXT_CostGEO.Location = New System.Drawing.Point(321, 7)
        Me.TXT_CostGEO.Name = "TXT_CostGEO"
        Me.TXT_CostGEO.Size = New System.Drawing.Size(93, 20)
        Me.TXT_CostGEO.TabIndex = 80
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(149, 84)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(171, 16)
        Me.Label3.TabIndex = 79
        Me.Label3.Text = "Inflaction Factor from 2008"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_InflactionFactor
        '
        Me.TXT_InflactionFactor.Location = New System.Drawing.Point(324, 82)
        Me.TXT_InflactionFactor.Name = "TXT_InflactionFactor"
        Me.TXT_InflactionFactor.Size = New System.Drawing.Size(93, 20)
        Me.TXT_InflactionFactor.TabIndex = 78
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(493, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(221, 200)
        Me.Label2.TabIndex = 77
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'PAN_CostCurve
        '
        Me.PAN_CostCurve.Controls.Add(Me.Label8)
        Me.PAN_CostCurve.Controls.Add(Me.TXT_CostCurve)
        Me.PAN_CostCurve.Location = New System.Drawing.Point(71, 48)
        Me.PAN_CostCurve.Name = "PAN_CostCurve"
        Me.PAN_CostCurve.Size = New System.Drawing.Size(349, 28)
        Me.PAN_CostCurve.TabIndex = 76
        Me.PAN_CostCurve.Visible = False
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(132, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(115, 16)
        Me.Label8.TabIndex = 72
        Me.Label8.Text = "Cost Curve %"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_CostCurve
        '
        Me.TXT_CostCurve.Location = New System.Drawing.Point(253, 5)
        Me.TXT_CostCurve.Name = "TXT_CostCurve"
        Me.TXT_CostCurve.Size = New System.Drawing.Size(93, 20)
        Me.TXT_CostCurve.TabIndex = 71
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 16)
        Me.Label1.TabIndex = 75
        Me.Label1.Text = "Cost Curve"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CostCurve
        '
        Me.CBX_CostCurve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CostCurve.FormattingEnabled = True
        Me.CBX_CostCurve.Items.AddRange(New Object() {"Automatic (based on RMR, etc.)", "User defined"})
        Me.CBX_CostCurve.Location = New System.Drawing.Point(163, 19)
        Me.CBX_CostCurve.Name = "CBX_CostCurve"
        Me.CBX_CostCurve.Size = New System.Drawing.Size(258, 21)
        Me.CBX_CostCurve.TabIndex = 74
        '
        'FRM_TunnelCostEstimation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(720, 414)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TunnelCostEstimation"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Tunnel Cost Estimation"
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PANEL_LOC.ResumeLayout(False)
        Me.PANEL_LOC.PerformLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_WEIGH_FACTORS.ResumeLayout(False)
        Me.PAN_WEIGH_FACTORS.PerformLayout()
        Me.PAN_CostCurve.ResumeLayout(False)
        Me.PAN_CostCurve.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CBX_Analysis As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_CostCurve As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_CostCurve As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_CostCurve As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_InflactionFactor As System.Windows.Forms.TextBox
    Friend WithEvents PAN_WEIGH_FACTORS As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_CostLAB As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_CostMAT As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_CostGEO As System.Windows.Forms.TextBox
    Friend WithEvents PANEL_LOC As System.Windows.Forms.Panel
    Friend WithEvents DRP As Elegant.Ui.DropDown
    Friend WithEvents PopupMenu1 As Elegant.Ui.PopupMenu
    Friend WithEvents BTN_US_AVERAGE As Elegant.Ui.Button
    Friend WithEvents BTN_UK As Elegant.Ui.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_LocationFactor As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents CBX_Location As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_FRANCE As Elegant.Ui.Button
    Friend WithEvents BTN_AU As Elegant.Ui.Button
    Friend WithEvents BTN_SPAIN As Elegant.Ui.Button
    Friend WithEvents BTN_ME As Elegant.Ui.Button
    Friend WithEvents BTN_India As Elegant.Ui.Button
    Friend WithEvents BTN_CHINA As Elegant.Ui.Button
    Friend WithEvents BTN_SEASIA As Elegant.Ui.Button
End Class
End Namespace
