Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_RidershipResponseHolder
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_RidershipResponseHolder))
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.TXT_FareSingle = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_FareDaily = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LAB_CUR1 = New System.Windows.Forms.Label()
        Me.LAB_CUR2 = New System.Windows.Forms.Label()
        Me.LAB_CUR3 = New System.Windows.Forms.Label()
        Me.TXT_FareWeekly = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LAB_CUR4 = New System.Windows.Forms.Label()
        Me.TXT_FareMonthly = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_CUR5 = New System.Windows.Forms.Label()
        Me.TXT_FareAirport = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_DailyAirportTickets = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GRB_3 = New System.Windows.Forms.GroupBox()
        Me.BTN_DeleteOP = New Elegant.Ui.Button()
        Me.BTN_AddNewOP = New Elegant.Ui.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.COL_CAT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Panel1.SuspendLayout()
        Me.GRB_3.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 389)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(594, 29)
        Me.Panel1.TabIndex = 63
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "2d2ac933-f24f-438e-892b-c2033cf0785a"
        Me.BTNOk.Location = New System.Drawing.Point(418, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(493, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "3863cc0c-c424-4471-953b-04d377aecfea"
        Me.BTNCancel.Location = New System.Drawing.Point(519, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(19, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 16)
        Me.Label8.TabIndex = 74
        Me.Label8.Text = "Profile Name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(103, 45)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(259, 20)
        Me.TXT_Name.TabIndex = 73
        '
        'TXT_FareSingle
        '
        Me.TXT_FareSingle.Location = New System.Drawing.Point(267, 67)
        Me.TXT_FareSingle.Name = "TXT_FareSingle"
        Me.TXT_FareSingle.Size = New System.Drawing.Size(95, 20)
        Me.TXT_FareSingle.TabIndex = 106
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(95, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(166, 16)
        Me.Label2.TabIndex = 105
        Me.Label2.Text = "Single Fare"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FareDaily
        '
        Me.TXT_FareDaily.Location = New System.Drawing.Point(267, 93)
        Me.TXT_FareDaily.Name = "TXT_FareDaily"
        Me.TXT_FareDaily.Size = New System.Drawing.Size(95, 20)
        Me.TXT_FareDaily.TabIndex = 108
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(95, 95)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(166, 16)
        Me.Label1.TabIndex = 107
        Me.Label1.Text = "Daily Fare"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_CUR1
        '
        Me.LAB_CUR1.AutoSize = True
        Me.LAB_CUR1.Location = New System.Drawing.Point(371, 71)
        Me.LAB_CUR1.Name = "LAB_CUR1"
        Me.LAB_CUR1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_CUR1.TabIndex = 109
        Me.LAB_CUR1.Text = "Label3"
        '
        'LAB_CUR2
        '
        Me.LAB_CUR2.AutoSize = True
        Me.LAB_CUR2.Location = New System.Drawing.Point(371, 97)
        Me.LAB_CUR2.Name = "LAB_CUR2"
        Me.LAB_CUR2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_CUR2.TabIndex = 110
        Me.LAB_CUR2.Text = "Label3"
        '
        'LAB_CUR3
        '
        Me.LAB_CUR3.AutoSize = True
        Me.LAB_CUR3.Location = New System.Drawing.Point(371, 123)
        Me.LAB_CUR3.Name = "LAB_CUR3"
        Me.LAB_CUR3.Size = New System.Drawing.Size(39, 13)
        Me.LAB_CUR3.TabIndex = 113
        Me.LAB_CUR3.Text = "Label4"
        '
        'TXT_FareWeekly
        '
        Me.TXT_FareWeekly.Location = New System.Drawing.Point(267, 119)
        Me.TXT_FareWeekly.Name = "TXT_FareWeekly"
        Me.TXT_FareWeekly.Size = New System.Drawing.Size(95, 20)
        Me.TXT_FareWeekly.TabIndex = 112
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(95, 121)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(166, 16)
        Me.Label5.TabIndex = 111
        Me.Label5.Text = "Weekly Fare"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_CUR4
        '
        Me.LAB_CUR4.AutoSize = True
        Me.LAB_CUR4.Location = New System.Drawing.Point(371, 149)
        Me.LAB_CUR4.Name = "LAB_CUR4"
        Me.LAB_CUR4.Size = New System.Drawing.Size(39, 13)
        Me.LAB_CUR4.TabIndex = 116
        Me.LAB_CUR4.Text = "Label4"
        '
        'TXT_FareMonthly
        '
        Me.TXT_FareMonthly.Location = New System.Drawing.Point(267, 145)
        Me.TXT_FareMonthly.Name = "TXT_FareMonthly"
        Me.TXT_FareMonthly.Size = New System.Drawing.Size(95, 20)
        Me.TXT_FareMonthly.TabIndex = 115
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(95, 147)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(166, 16)
        Me.Label4.TabIndex = 114
        Me.Label4.Text = "Monthly Fare"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_CUR5
        '
        Me.LAB_CUR5.AutoSize = True
        Me.LAB_CUR5.Location = New System.Drawing.Point(371, 175)
        Me.LAB_CUR5.Name = "LAB_CUR5"
        Me.LAB_CUR5.Size = New System.Drawing.Size(39, 13)
        Me.LAB_CUR5.TabIndex = 119
        Me.LAB_CUR5.Text = "Label4"
        '
        'TXT_FareAirport
        '
        Me.TXT_FareAirport.Location = New System.Drawing.Point(267, 171)
        Me.TXT_FareAirport.Name = "TXT_FareAirport"
        Me.TXT_FareAirport.Size = New System.Drawing.Size(95, 20)
        Me.TXT_FareAirport.TabIndex = 118
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(95, 173)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(166, 16)
        Me.Label6.TabIndex = 117
        Me.Label6.Text = "Airport Fare"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DailyAirportTickets
        '
        Me.TXT_DailyAirportTickets.Location = New System.Drawing.Point(267, 197)
        Me.TXT_DailyAirportTickets.Name = "TXT_DailyAirportTickets"
        Me.TXT_DailyAirportTickets.Size = New System.Drawing.Size(95, 20)
        Me.TXT_DailyAirportTickets.TabIndex = 121
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(95, 199)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(166, 16)
        Me.Label3.TabIndex = 120
        Me.Label3.Text = "Daily Airport Tickets"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_3
        '
        Me.GRB_3.Controls.Add(Me.BTN_DeleteOP)
        Me.GRB_3.Controls.Add(Me.BTN_AddNewOP)
        Me.GRB_3.Controls.Add(Me.DGV)
        Me.GRB_3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GRB_3.Location = New System.Drawing.Point(0, 227)
        Me.GRB_3.Name = "GRB_3"
        Me.GRB_3.Size = New System.Drawing.Size(594, 162)
        Me.GRB_3.TabIndex = 122
        Me.GRB_3.TabStop = False
        Me.GRB_3.Text = "Ridership response profiles to station proximity"
        '
        'BTN_DeleteOP
        '
        Me.BTN_DeleteOP.Id = "05ad94d6-dfd4-4803-bcd8-16028c7cea5b"
        Me.BTN_DeleteOP.Location = New System.Drawing.Point(376, 57)
        Me.BTN_DeleteOP.Name = "BTN_DeleteOP"
        Me.BTN_DeleteOP.Size = New System.Drawing.Size(143, 41)
        Me.BTN_DeleteOP.TabIndex = 67
        Me.BTN_DeleteOP.Text = "Delete Selected Responsel Profile"
        Me.BTN_DeleteOP.WordWrap = True
        '
        'BTN_AddNewOP
        '
        Me.BTN_AddNewOP.Id = "d3da48db-44d3-4145-81fc-40a1f3991083"
        Me.BTN_AddNewOP.Location = New System.Drawing.Point(376, 16)
        Me.BTN_AddNewOP.Name = "BTN_AddNewOP"
        Me.BTN_AddNewOP.Size = New System.Drawing.Size(143, 41)
        Me.BTN_AddNewOP.TabIndex = 66
        Me.BTN_AddNewOP.Text = "Add New Response Profile"
        Me.BTN_AddNewOP.WordWrap = True
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_CAT, Me.COL_EDIT})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(359, 143)
        Me.DGV.TabIndex = 0
        '
        'Label16
        '
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label16.Location = New System.Drawing.Point(0, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(594, 40)
        Me.Label16.TabIndex = 127
        Me.Label16.Text = resources.GetString("Label16.Text")
        '
        'COL_CAT
        '
        Me.COL_CAT.HeaderText = "Category"
        Me.COL_CAT.Name = "COL_CAT"
        Me.COL_CAT.ReadOnly = True
        Me.COL_CAT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_EDIT
        '
        Me.COL_EDIT.HeaderText = "Edit Options"
        Me.COL_EDIT.Name = "COL_EDIT"
        '
        'FRM_RidershipResponseHolder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(594, 418)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.GRB_3)
        Me.Controls.Add(Me.TXT_DailyAirportTickets)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LAB_CUR5)
        Me.Controls.Add(Me.TXT_FareAirport)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LAB_CUR4)
        Me.Controls.Add(Me.TXT_FareMonthly)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LAB_CUR3)
        Me.Controls.Add(Me.TXT_FareWeekly)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LAB_CUR2)
        Me.Controls.Add(Me.LAB_CUR1)
        Me.Controls.Add(Me.TXT_FareDaily)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TXT_FareSingle)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TXT_Name)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_RidershipResponseHolder"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Ridership Fares and Response Profile"
        Me.Panel1.ResumeLayout(False)
        Me.GRB_3.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents TXT_FareSingle As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_FareDaily As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LAB_CUR1 As System.Windows.Forms.Label
    Friend WithEvents LAB_CUR2 As System.Windows.Forms.Label
    Friend WithEvents LAB_CUR3 As System.Windows.Forms.Label
    Friend WithEvents TXT_FareWeekly As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LAB_CUR4 As System.Windows.Forms.Label
    Friend WithEvents TXT_FareMonthly As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents LAB_CUR5 As System.Windows.Forms.Label
    Friend WithEvents TXT_FareAirport As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_DailyAirportTickets As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GRB_3 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_DeleteOP As Elegant.Ui.Button
    Friend WithEvents BTN_AddNewOP As Elegant.Ui.Button
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents COL_CAT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT As System.Windows.Forms.DataGridViewButtonColumn
End Class
End Namespace
