Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SiteSummaryTables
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
        Me.DGV_Sensor_Summary = New System.Windows.Forms.DataGridView()
        Me.Panel48 = New System.Windows.Forms.Panel()
        Me.GRB_SENS_TIMELINE = New System.Windows.Forms.GroupBox()
        Me.Panel50 = New System.Windows.Forms.Panel()
        Me.Panel51 = New System.Windows.Forms.Panel()
        Me.Panel52 = New System.Windows.Forms.Panel()
        Me.LAB_SENS_DATE = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.LAB_SENS_END_DATE = New System.Windows.Forms.Label()
        Me.LAB_SENS_START_DATE = New System.Windows.Forms.Label()
        Me.SLD_SENSOR_DATES = New Elegant.Ui.Slider()
        Me.Panel53 = New System.Windows.Forms.Panel()
        Me.Panel49 = New System.Windows.Forms.Panel()
        Me.CBX_SENSOR_TABLE_CONGIG = New System.Windows.Forms.ComboBox()
        Me.CBX_SENS_DATE = New System.Windows.Forms.ComboBox()
        Me.BTN_REGEN_SENSOR_SUMMARY = New Elegant.Ui.Button()
        CType(Me.DGV_Sensor_Summary, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel48.SuspendLayout()
        Me.GRB_SENS_TIMELINE.SuspendLayout()
        Me.Panel50.SuspendLayout()
        Me.Panel51.SuspendLayout()
        Me.Panel52.SuspendLayout()
        Me.Panel49.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGV_Sensor_Summary
        '
        Me.DGV_Sensor_Summary.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_Sensor_Summary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_Sensor_Summary.Location = New System.Drawing.Point(0, 0)
        Me.DGV_Sensor_Summary.Name = "DGV_Sensor_Summary"
        Me.DGV_Sensor_Summary.Size = New System.Drawing.Size(1376, 584)
        Me.DGV_Sensor_Summary.TabIndex = 0
        '
        'Panel48
        '
        Me.Panel48.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel48.Controls.Add(Me.GRB_SENS_TIMELINE)
        Me.Panel48.Controls.Add(Me.Panel49)
        Me.Panel48.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel48.Location = New System.Drawing.Point(0, 584)
        Me.Panel48.Name = "Panel48"
        Me.Panel48.Size = New System.Drawing.Size(1376, 75)
        Me.Panel48.TabIndex = 9
        '
        'GRB_SENS_TIMELINE
        '
        Me.GRB_SENS_TIMELINE.Controls.Add(Me.Panel50)
        Me.GRB_SENS_TIMELINE.Controls.Add(Me.Panel53)
        Me.GRB_SENS_TIMELINE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_SENS_TIMELINE.Enabled = False
        Me.GRB_SENS_TIMELINE.Location = New System.Drawing.Point(211, 0)
        Me.GRB_SENS_TIMELINE.Name = "GRB_SENS_TIMELINE"
        Me.GRB_SENS_TIMELINE.Size = New System.Drawing.Size(1165, 75)
        Me.GRB_SENS_TIMELINE.TabIndex = 36
        Me.GRB_SENS_TIMELINE.TabStop = False
        Me.GRB_SENS_TIMELINE.Text = "Timeline options"
        '
        'Panel50
        '
        Me.Panel50.Controls.Add(Me.Panel51)
        Me.Panel50.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel50.Location = New System.Drawing.Point(148, 16)
        Me.Panel50.Name = "Panel50"
        Me.Panel50.Size = New System.Drawing.Size(1014, 56)
        Me.Panel50.TabIndex = 1
        '
        'Panel51
        '
        Me.Panel51.Controls.Add(Me.Panel52)
        Me.Panel51.Controls.Add(Me.LAB_SENS_END_DATE)
        Me.Panel51.Controls.Add(Me.LAB_SENS_START_DATE)
        Me.Panel51.Controls.Add(Me.SLD_SENSOR_DATES)
        Me.Panel51.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel51.Location = New System.Drawing.Point(0, 0)
        Me.Panel51.Name = "Panel51"
        Me.Panel51.Size = New System.Drawing.Size(1014, 56)
        Me.Panel51.TabIndex = 2
        '
        'Panel52
        '
        Me.Panel52.Controls.Add(Me.LAB_SENS_DATE)
        Me.Panel52.Controls.Add(Me.Label11)
        Me.Panel52.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel52.Location = New System.Drawing.Point(53, 0)
        Me.Panel52.Name = "Panel52"
        Me.Panel52.Size = New System.Drawing.Size(911, 19)
        Me.Panel52.TabIndex = 4
        '
        'LAB_SENS_DATE
        '
        Me.LAB_SENS_DATE.Dock = System.Windows.Forms.DockStyle.Left
        Me.LAB_SENS_DATE.Location = New System.Drawing.Point(157, 0)
        Me.LAB_SENS_DATE.Name = "LAB_SENS_DATE"
        Me.LAB_SENS_DATE.Size = New System.Drawing.Size(280, 19)
        Me.LAB_SENS_DATE.TabIndex = 3
        Me.LAB_SENS_DATE.Text = "N/A"
        Me.LAB_SENS_DATE.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label11
        '
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label11.Location = New System.Drawing.Point(0, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(157, 19)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Selected date:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_SENS_END_DATE
        '
        Me.LAB_SENS_END_DATE.AutoSize = True
        Me.LAB_SENS_END_DATE.Dock = System.Windows.Forms.DockStyle.Right
        Me.LAB_SENS_END_DATE.Location = New System.Drawing.Point(964, 0)
        Me.LAB_SENS_END_DATE.Name = "LAB_SENS_END_DATE"
        Me.LAB_SENS_END_DATE.Size = New System.Drawing.Size(50, 13)
        Me.LAB_SENS_END_DATE.TabIndex = 2
        Me.LAB_SENS_END_DATE.Text = "End date"
        '
        'LAB_SENS_START_DATE
        '
        Me.LAB_SENS_START_DATE.AutoSize = True
        Me.LAB_SENS_START_DATE.Dock = System.Windows.Forms.DockStyle.Left
        Me.LAB_SENS_START_DATE.Location = New System.Drawing.Point(0, 0)
        Me.LAB_SENS_START_DATE.Name = "LAB_SENS_START_DATE"
        Me.LAB_SENS_START_DATE.Size = New System.Drawing.Size(53, 13)
        Me.LAB_SENS_START_DATE.TabIndex = 1
        Me.LAB_SENS_START_DATE.Text = "Start date"
        '
        'SLD_SENSOR_DATES
        '
        Me.SLD_SENSOR_DATES.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.SLD_SENSOR_DATES.Id = "ea518d2f-de84-42e0-abe4-e88eb20756b2"
        Me.SLD_SENSOR_DATES.LargeChange = 7
        Me.SLD_SENSOR_DATES.Location = New System.Drawing.Point(0, 32)
        Me.SLD_SENSOR_DATES.Name = "SLD_SENSOR_DATES"
        Me.SLD_SENSOR_DATES.Size = New System.Drawing.Size(1014, 24)
        Me.SLD_SENSOR_DATES.TabIndex = 0
        Me.SLD_SENSOR_DATES.Text = "Reading date range"
        Me.SLD_SENSOR_DATES.TickFrequency = 7
        '
        'Panel53
        '
        Me.Panel53.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel53.Location = New System.Drawing.Point(3, 16)
        Me.Panel53.Name = "Panel53"
        Me.Panel53.Size = New System.Drawing.Size(145, 56)
        Me.Panel53.TabIndex = 0
        '
        'Panel49
        '
        Me.Panel49.Controls.Add(Me.CBX_SENSOR_TABLE_CONGIG)
        Me.Panel49.Controls.Add(Me.CBX_SENS_DATE)
        Me.Panel49.Controls.Add(Me.BTN_REGEN_SENSOR_SUMMARY)
        Me.Panel49.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel49.Location = New System.Drawing.Point(0, 0)
        Me.Panel49.Name = "Panel49"
        Me.Panel49.Size = New System.Drawing.Size(211, 75)
        Me.Panel49.TabIndex = 10
        '
        'CBX_SENSOR_TABLE_CONGIG
        '
        Me.CBX_SENSOR_TABLE_CONGIG.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_SENSOR_TABLE_CONGIG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SENSOR_TABLE_CONGIG.FormattingEnabled = True
        Me.CBX_SENSOR_TABLE_CONGIG.Items.AddRange(New Object() {"Compact table", "Include mine level and location"})
        Me.CBX_SENSOR_TABLE_CONGIG.Location = New System.Drawing.Point(0, 41)
        Me.CBX_SENSOR_TABLE_CONGIG.Name = "CBX_SENSOR_TABLE_CONGIG"
        Me.CBX_SENSOR_TABLE_CONGIG.Size = New System.Drawing.Size(211, 21)
        Me.CBX_SENSOR_TABLE_CONGIG.TabIndex = 11
        '
        'CBX_SENS_DATE
        '
        Me.CBX_SENS_DATE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_SENS_DATE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SENS_DATE.FormattingEnabled = True
        Me.CBX_SENS_DATE.Items.AddRange(New Object() {"Current time", "Timeline date"})
        Me.CBX_SENS_DATE.Location = New System.Drawing.Point(0, 20)
        Me.CBX_SENS_DATE.Name = "CBX_SENS_DATE"
        Me.CBX_SENS_DATE.Size = New System.Drawing.Size(211, 21)
        Me.CBX_SENS_DATE.TabIndex = 10
        '
        'BTN_REGEN_SENSOR_SUMMARY
        '
        Me.BTN_REGEN_SENSOR_SUMMARY.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_REGEN_SENSOR_SUMMARY.Id = "1f811687-4b4f-40ab-83b4-8548f45745be"
        Me.BTN_REGEN_SENSOR_SUMMARY.Location = New System.Drawing.Point(0, 0)
        Me.BTN_REGEN_SENSOR_SUMMARY.Name = "BTN_REGEN_SENSOR_SUMMARY"
        Me.BTN_REGEN_SENSOR_SUMMARY.Size = New System.Drawing.Size(211, 20)
        Me.BTN_REGEN_SENSOR_SUMMARY.TabIndex = 9
        Me.BTN_REGEN_SENSOR_SUMMARY.Text = "Regenerate Tables"
        '
        'FRM_SiteSummaryTables
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1376, 659)
        Me.Controls.Add(Me.DGV_Sensor_Summary)
        Me.Controls.Add(Me.Panel48)
        Me.MinimizeBox = False
        Me.Name = "FRM_SiteSummaryTables"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Sensor Summary Tables"
        CType(Me.DGV_Sensor_Summary, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel48.ResumeLayout(False)
        Me.GRB_SENS_TIMELINE.ResumeLayout(False)
        Me.Panel50.ResumeLayout(False)
        Me.Panel51.ResumeLayout(False)
        Me.Panel51.PerformLayout()
        Me.Panel52.ResumeLayout(False)
        Me.Panel49.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DGV_Sensor_Summary As DataGridView
    Friend WithEvents Panel48 As Panel
    Friend WithEvents GRB_SENS_TIMELINE As GroupBox
    Friend WithEvents Panel50 As Panel
    Friend WithEvents Panel51 As Panel
    Friend WithEvents Panel52 As Panel
    Friend WithEvents LAB_SENS_DATE As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents LAB_SENS_END_DATE As Label
    Friend WithEvents LAB_SENS_START_DATE As Label
    Friend WithEvents SLD_SENSOR_DATES As Elegant.Ui.Slider
    Friend WithEvents Panel53 As Panel
    Friend WithEvents Panel49 As Panel
    Friend WithEvents CBX_SENSOR_TABLE_CONGIG As ComboBox
    Friend WithEvents CBX_SENS_DATE As ComboBox
    Friend WithEvents BTN_REGEN_SENSOR_SUMMARY As Elegant.Ui.Button
End Class
End Namespace
