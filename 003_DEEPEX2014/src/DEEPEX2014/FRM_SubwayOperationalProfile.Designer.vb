Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SubwayOperationalProfile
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SubwayOperationalProfile))
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CBX_UNITS = New System.Windows.Forms.ComboBox()
        Me.TXT_AverageExpressSpeed = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_AverageSpeed = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Vehicles = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GRB_LST = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.BTN_DELETE = New Elegant.Ui.Button()
        Me.GRB = New System.Windows.Forms.GroupBox()
        Me.TXT_DailyName = New System.Windows.Forms.TextBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_TIME_START = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TIME_END = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TRAIN_Frequency = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_IsInactive = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CHK_DAYS = New System.Windows.Forms.CheckedListBox()
        Me.TXT_TrainsReliability = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_TrainsPreventive = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_TrainsCorrective = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GRB_LST.SuspendLayout()
        Me.GRB.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 506)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 29)
        Me.Panel1.TabIndex = 63
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "e960d3ef-3f39-465f-95f6-fe28522b0827"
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
        Me.BTNCancel.Id = "16e70e43-0de6-4411-8970-efd046fdac93"
        Me.BTNCancel.Location = New System.Drawing.Point(725, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.TXT_TrainsCorrective)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.TXT_TrainsPreventive)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.TXT_TrainsReliability)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.CBX_UNITS)
        Me.Panel3.Controls.Add(Me.TXT_AverageExpressSpeed)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.TXT_AverageSpeed)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.TXT_Vehicles)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.TXT_Name)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(800, 184)
        Me.Panel3.TabIndex = 75
        '
        'CBX_UNITS
        '
        Me.CBX_UNITS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_UNITS.FormattingEnabled = True
        Me.CBX_UNITS.Items.AddRange(New Object() {"MPh (Miles per hour)", "kPh (Km per hour)"})
        Me.CBX_UNITS.Location = New System.Drawing.Point(362, 60)
        Me.CBX_UNITS.Name = "CBX_UNITS"
        Me.CBX_UNITS.Size = New System.Drawing.Size(89, 21)
        Me.CBX_UNITS.TabIndex = 105
        '
        'TXT_AverageExpressSpeed
        '
        Me.TXT_AverageExpressSpeed.Location = New System.Drawing.Point(256, 83)
        Me.TXT_AverageExpressSpeed.Name = "TXT_AverageExpressSpeed"
        Me.TXT_AverageExpressSpeed.Size = New System.Drawing.Size(95, 20)
        Me.TXT_AverageExpressSpeed.TabIndex = 104
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(73, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(177, 16)
        Me.Label3.TabIndex = 103
        Me.Label3.Text = "Average Express Speed"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_AverageSpeed
        '
        Me.TXT_AverageSpeed.Location = New System.Drawing.Point(256, 59)
        Me.TXT_AverageSpeed.Name = "TXT_AverageSpeed"
        Me.TXT_AverageSpeed.Size = New System.Drawing.Size(95, 20)
        Me.TXT_AverageSpeed.TabIndex = 102
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(73, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(177, 16)
        Me.Label2.TabIndex = 101
        Me.Label2.Text = "Average Speed"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Vehicles
        '
        Me.TXT_Vehicles.Location = New System.Drawing.Point(256, 33)
        Me.TXT_Vehicles.Name = "TXT_Vehicles"
        Me.TXT_Vehicles.Size = New System.Drawing.Size(95, 20)
        Me.TXT_Vehicles.TabIndex = 100
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(73, 35)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(177, 16)
        Me.Label12.TabIndex = 99
        Me.Label12.Text = "Total Vehicles Per Train"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label1.Location = New System.Drawing.Point(603, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(197, 184)
        Me.Label1.TabIndex = 73
        Me.Label1.Text = resources.GetString("Label1.Text")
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
        Me.TXT_Name.Size = New System.Drawing.Size(259, 20)
        Me.TXT_Name.TabIndex = 71
        '
        'GRB_LST
        '
        Me.GRB_LST.Controls.Add(Me.LST)
        Me.GRB_LST.Controls.Add(Me.BTN_ADD)
        Me.GRB_LST.Controls.Add(Me.BTN_DELETE)
        Me.GRB_LST.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_LST.Location = New System.Drawing.Point(0, 184)
        Me.GRB_LST.Name = "GRB_LST"
        Me.GRB_LST.Size = New System.Drawing.Size(141, 322)
        Me.GRB_LST.TabIndex = 76
        Me.GRB_LST.TabStop = False
        Me.GRB_LST.Text = "List"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(135, 245)
        Me.LST.TabIndex = 0
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_ADD.Id = "48180df7-5117-432b-b928-664adb23f49f"
        Me.BTN_ADD.Location = New System.Drawing.Point(3, 261)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(135, 29)
        Me.BTN_ADD.TabIndex = 45
        Me.BTN_ADD.Text = "Add"
        '
        'BTN_DELETE
        '
        Me.BTN_DELETE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_DELETE.Id = "b38cf45c-4d4d-45df-a7ae-36b851d7f3c6"
        Me.BTN_DELETE.Location = New System.Drawing.Point(3, 290)
        Me.BTN_DELETE.Name = "BTN_DELETE"
        Me.BTN_DELETE.Size = New System.Drawing.Size(135, 29)
        Me.BTN_DELETE.TabIndex = 44
        Me.BTN_DELETE.Text = "Delete"
        '
        'GRB
        '
        Me.GRB.Controls.Add(Me.TXT_DailyName)
        Me.GRB.Controls.Add(Me.DGV)
        Me.GRB.Controls.Add(Me.CHK_DAYS)
        Me.GRB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB.Enabled = False
        Me.GRB.Location = New System.Drawing.Point(141, 184)
        Me.GRB.Name = "GRB"
        Me.GRB.Size = New System.Drawing.Size(659, 322)
        Me.GRB.TabIndex = 77
        Me.GRB.TabStop = False
        Me.GRB.Text = "Daily-Hourly Profile"
        '
        'TXT_DailyName
        '
        Me.TXT_DailyName.Location = New System.Drawing.Point(3, 19)
        Me.TXT_DailyName.Name = "TXT_DailyName"
        Me.TXT_DailyName.Size = New System.Drawing.Size(122, 20)
        Me.TXT_DailyName.TabIndex = 72
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_TIME_START, Me.COL_TIME_END, Me.COL_TRAIN_Frequency, Me.COL_IsInactive})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Right
        Me.DGV.Location = New System.Drawing.Point(143, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(513, 303)
        Me.DGV.TabIndex = 1
        '
        'COL_TIME_START
        '
        Me.COL_TIME_START.HeaderText = "Time Start"
        Me.COL_TIME_START.Name = "COL_TIME_START"
        Me.COL_TIME_START.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_TIME_END
        '
        Me.COL_TIME_END.HeaderText = "Time End"
        Me.COL_TIME_END.Name = "COL_TIME_END"
        Me.COL_TIME_END.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_TRAIN_Frequency
        '
        Me.COL_TRAIN_Frequency.HeaderText = "Train Frequency (min)"
        Me.COL_TRAIN_Frequency.Name = "COL_TRAIN_Frequency"
        Me.COL_TRAIN_Frequency.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_IsInactive
        '
        Me.COL_IsInactive.FalseValue = "0"
        Me.COL_IsInactive.HeaderText = "No service"
        Me.COL_IsInactive.IndeterminateValue = "-1"
        Me.COL_IsInactive.Name = "COL_IsInactive"
        Me.COL_IsInactive.TrueValue = "1"
        '
        'CHK_DAYS
        '
        Me.CHK_DAYS.FormattingEnabled = True
        Me.CHK_DAYS.Items.AddRange(New Object() {"Sunday", "Monday", "Tuesday", "Wednesday", "Thursday", "Friday", "Saturday"})
        Me.CHK_DAYS.Location = New System.Drawing.Point(6, 74)
        Me.CHK_DAYS.Name = "CHK_DAYS"
        Me.CHK_DAYS.Size = New System.Drawing.Size(119, 229)
        Me.CHK_DAYS.TabIndex = 0
        '
        'TXT_TrainsReliability
        '
        Me.TXT_TrainsReliability.Location = New System.Drawing.Point(256, 109)
        Me.TXT_TrainsReliability.Name = "TXT_TrainsReliability"
        Me.TXT_TrainsReliability.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TrainsReliability.TabIndex = 107
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(73, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(177, 16)
        Me.Label4.TabIndex = 106
        Me.Label4.Text = "Reliability Trains"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TrainsPreventive
        '
        Me.TXT_TrainsPreventive.Location = New System.Drawing.Point(256, 134)
        Me.TXT_TrainsPreventive.Name = "TXT_TrainsPreventive"
        Me.TXT_TrainsPreventive.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TrainsPreventive.TabIndex = 109
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(73, 136)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(177, 16)
        Me.Label5.TabIndex = 108
        Me.Label5.Text = "Preventive Maintenance Trains"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_TrainsCorrective
        '
        Me.TXT_TrainsCorrective.Location = New System.Drawing.Point(256, 158)
        Me.TXT_TrainsCorrective.Name = "TXT_TrainsCorrective"
        Me.TXT_TrainsCorrective.Size = New System.Drawing.Size(95, 20)
        Me.TXT_TrainsCorrective.TabIndex = 111
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(73, 160)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(177, 16)
        Me.Label6.TabIndex = 110
        Me.Label6.Text = "Corrective Maintenance Trains"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(357, 111)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(229, 16)
        Me.Label7.TabIndex = 112
        Me.Label7.Text = "(In case there is break down of a running train)"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(357, 135)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(229, 16)
        Me.Label9.TabIndex = 113
        Me.Label9.Text = "(In maintenance/immobilzed >8hrs)"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(357, 160)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(229, 16)
        Me.Label10.TabIndex = 114
        Me.Label10.Text = "(Trains that are under repair or refurbishment)"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FRM_SubwayOperationalProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 535)
        Me.Controls.Add(Me.GRB)
        Me.Controls.Add(Me.GRB_LST)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SubwayOperationalProfile"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Subway Operational Profile"
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GRB_LST.ResumeLayout(False)
        Me.GRB.ResumeLayout(False)
        Me.GRB.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GRB_LST As System.Windows.Forms.GroupBox
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents BTN_ADD As Elegant.Ui.Button
    Friend WithEvents BTN_DELETE As Elegant.Ui.Button
    Friend WithEvents GRB As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_DAYS As System.Windows.Forms.CheckedListBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_TIME_START As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_TIME_END As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_TRAIN_Frequency As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_IsInactive As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CBX_UNITS As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_AverageExpressSpeed As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_AverageSpeed As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Vehicles As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents TXT_DailyName As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_TrainsCorrective As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_TrainsPreventive As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_TrainsReliability As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
End Namespace
