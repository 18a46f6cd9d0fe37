Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SensorFilterOptions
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
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GRB_VIEW_FLTRS = New System.Windows.Forms.GroupBox()
        Me.PAN_VIEW_SLIDERS = New System.Windows.Forms.Panel()
        Me.TRCK_EL_MIN = New System.Windows.Forms.TrackBar()
        Me.TRCK_MAX_EL = New System.Windows.Forms.TrackBar()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_EL_MIN = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.BTN_VIEW_FLTRS_REFRESH = New Elegant.Ui.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_EL_MAX = New System.Windows.Forms.TextBox()
        Me.CBX_VIEW_FILTER = New System.Windows.Forms.ComboBox()
        Me.CHK_SHOW_ALERT_STATUS = New System.Windows.Forms.CheckBox()
        Me.CHK_SHOW_TILTS = New System.Windows.Forms.CheckBox()
        Me.GRB_SENSOR_CONTOURS = New System.Windows.Forms.GroupBox()
        Me.CHK_LIST_CHAN_TYPE = New System.Windows.Forms.CheckedListBox()
        Me.CHK_SHOW_ALERT_CIRCLES = New System.Windows.Forms.CheckBox()
        Me.CBX_SENSOR_PROCESSED_RESULT = New System.Windows.Forms.ComboBox()
        Me.CBX_SENSOR_RESULT_VIEW_OPTS = New System.Windows.Forms.ComboBox()
        Me.CBX_SENSOR_CONTOURS = New System.Windows.Forms.ComboBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_VIEW_FLTRS.SuspendLayout()
        Me.PAN_VIEW_SLIDERS.SuspendLayout()
        CType(Me.TRCK_EL_MIN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TRCK_MAX_EL, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GRB_SENSOR_CONTOURS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 498)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(672, 31)
        Me.Panel1.TabIndex = 7
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "b6fdd50c-2c02-4810-a607-7818432bab2f"
        Me.BTN_Ok.Location = New System.Drawing.Point(515, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(575, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "4a1e826d-5558-4b29-a44a-8d1cb9face71"
        Me.BTN_Cancel.Location = New System.Drawing.Point(612, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GRB_VIEW_FLTRS)
        Me.GroupBox1.Controls.Add(Me.CHK_SHOW_ALERT_STATUS)
        Me.GroupBox1.Controls.Add(Me.CHK_SHOW_TILTS)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(270, 498)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Remote Sensor Viewing"
        '
        'GRB_VIEW_FLTRS
        '
        Me.GRB_VIEW_FLTRS.Controls.Add(Me.PAN_VIEW_SLIDERS)
        Me.GRB_VIEW_FLTRS.Controls.Add(Me.CBX_VIEW_FILTER)
        Me.GRB_VIEW_FLTRS.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_VIEW_FLTRS.Location = New System.Drawing.Point(3, 50)
        Me.GRB_VIEW_FLTRS.Name = "GRB_VIEW_FLTRS"
        Me.GRB_VIEW_FLTRS.Size = New System.Drawing.Size(264, 374)
        Me.GRB_VIEW_FLTRS.TabIndex = 43
        Me.GRB_VIEW_FLTRS.TabStop = False
        Me.GRB_VIEW_FLTRS.Text = "Depth-Elevation Filters"
        '
        'PAN_VIEW_SLIDERS
        '
        Me.PAN_VIEW_SLIDERS.Controls.Add(Me.TRCK_EL_MIN)
        Me.PAN_VIEW_SLIDERS.Controls.Add(Me.TRCK_MAX_EL)
        Me.PAN_VIEW_SLIDERS.Controls.Add(Me.Panel6)
        Me.PAN_VIEW_SLIDERS.Controls.Add(Me.Panel5)
        Me.PAN_VIEW_SLIDERS.Controls.Add(Me.Panel4)
        Me.PAN_VIEW_SLIDERS.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_VIEW_SLIDERS.Location = New System.Drawing.Point(3, 37)
        Me.PAN_VIEW_SLIDERS.Name = "PAN_VIEW_SLIDERS"
        Me.PAN_VIEW_SLIDERS.Size = New System.Drawing.Size(258, 320)
        Me.PAN_VIEW_SLIDERS.TabIndex = 40
        Me.PAN_VIEW_SLIDERS.Visible = False
        '
        'TRCK_EL_MIN
        '
        Me.TRCK_EL_MIN.Dock = System.Windows.Forms.DockStyle.Left
        Me.TRCK_EL_MIN.Location = New System.Drawing.Point(45, 21)
        Me.TRCK_EL_MIN.Name = "TRCK_EL_MIN"
        Me.TRCK_EL_MIN.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TRCK_EL_MIN.Size = New System.Drawing.Size(45, 249)
        Me.TRCK_EL_MIN.TabIndex = 1
        '
        'TRCK_MAX_EL
        '
        Me.TRCK_MAX_EL.Dock = System.Windows.Forms.DockStyle.Left
        Me.TRCK_MAX_EL.Location = New System.Drawing.Point(0, 21)
        Me.TRCK_MAX_EL.Name = "TRCK_MAX_EL"
        Me.TRCK_MAX_EL.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.TRCK_MAX_EL.Size = New System.Drawing.Size(45, 249)
        Me.TRCK_MAX_EL.TabIndex = 0
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.LAB_L2)
        Me.Panel6.Controls.Add(Me.TXT_EL_MIN)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel6.Location = New System.Drawing.Point(0, 270)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(258, 21)
        Me.Panel6.TabIndex = 6
        '
        'LAB_L2
        '
        Me.LAB_L2.Dock = System.Windows.Forms.DockStyle.Left
        Me.LAB_L2.Location = New System.Drawing.Point(90, 0)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(39, 21)
        Me.LAB_L2.TabIndex = 4
        Me.LAB_L2.Text = "Label3"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EL_MIN
        '
        Me.TXT_EL_MIN.Dock = System.Windows.Forms.DockStyle.Left
        Me.TXT_EL_MIN.Location = New System.Drawing.Point(0, 0)
        Me.TXT_EL_MIN.Name = "TXT_EL_MIN"
        Me.TXT_EL_MIN.Size = New System.Drawing.Size(90, 20)
        Me.TXT_EL_MIN.TabIndex = 3
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.BTN_VIEW_FLTRS_REFRESH)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel5.Location = New System.Drawing.Point(0, 291)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(258, 29)
        Me.Panel5.TabIndex = 5
        '
        'BTN_VIEW_FLTRS_REFRESH
        '
        Me.BTN_VIEW_FLTRS_REFRESH.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_VIEW_FLTRS_REFRESH.Id = "5f304071-9f16-44c6-9878-e4aafad299ce"
        Me.BTN_VIEW_FLTRS_REFRESH.Location = New System.Drawing.Point(0, 8)
        Me.BTN_VIEW_FLTRS_REFRESH.Name = "BTN_VIEW_FLTRS_REFRESH"
        Me.BTN_VIEW_FLTRS_REFRESH.Size = New System.Drawing.Size(258, 21)
        Me.BTN_VIEW_FLTRS_REFRESH.TabIndex = 1
        Me.BTN_VIEW_FLTRS_REFRESH.Text = "Refresh"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.LAB_L1)
        Me.Panel4.Controls.Add(Me.TXT_EL_MAX)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(0, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(258, 21)
        Me.Panel4.TabIndex = 4
        '
        'LAB_L1
        '
        Me.LAB_L1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LAB_L1.Location = New System.Drawing.Point(90, 0)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 21)
        Me.LAB_L1.TabIndex = 3
        Me.LAB_L1.Text = "Label3"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_EL_MAX
        '
        Me.TXT_EL_MAX.Dock = System.Windows.Forms.DockStyle.Left
        Me.TXT_EL_MAX.Location = New System.Drawing.Point(0, 0)
        Me.TXT_EL_MAX.Name = "TXT_EL_MAX"
        Me.TXT_EL_MAX.Size = New System.Drawing.Size(90, 20)
        Me.TXT_EL_MAX.TabIndex = 2
        '
        'CBX_VIEW_FILTER
        '
        Me.CBX_VIEW_FILTER.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_VIEW_FILTER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_VIEW_FILTER.FormattingEnabled = True
        Me.CBX_VIEW_FILTER.Items.AddRange(New Object() {"Show all sensors", "Show within elevations", "Show within depths"})
        Me.CBX_VIEW_FILTER.Location = New System.Drawing.Point(3, 16)
        Me.CBX_VIEW_FILTER.Name = "CBX_VIEW_FILTER"
        Me.CBX_VIEW_FILTER.Size = New System.Drawing.Size(258, 21)
        Me.CBX_VIEW_FILTER.TabIndex = 39
        '
        'CHK_SHOW_ALERT_STATUS
        '
        Me.CHK_SHOW_ALERT_STATUS.AutoSize = True
        Me.CHK_SHOW_ALERT_STATUS.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_SHOW_ALERT_STATUS.Location = New System.Drawing.Point(3, 33)
        Me.CHK_SHOW_ALERT_STATUS.Name = "CHK_SHOW_ALERT_STATUS"
        Me.CHK_SHOW_ALERT_STATUS.Size = New System.Drawing.Size(264, 17)
        Me.CHK_SHOW_ALERT_STATUS.TabIndex = 42
        Me.CHK_SHOW_ALERT_STATUS.Text = "Show sensor/Channel alert status"
        Me.CHK_SHOW_ALERT_STATUS.UseVisualStyleBackColor = True
        '
        'CHK_SHOW_TILTS
        '
        Me.CHK_SHOW_TILTS.AutoSize = True
        Me.CHK_SHOW_TILTS.Checked = True
        Me.CHK_SHOW_TILTS.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_SHOW_TILTS.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_SHOW_TILTS.Location = New System.Drawing.Point(3, 16)
        Me.CHK_SHOW_TILTS.Name = "CHK_SHOW_TILTS"
        Me.CHK_SHOW_TILTS.Size = New System.Drawing.Size(264, 17)
        Me.CHK_SHOW_TILTS.TabIndex = 41
        Me.CHK_SHOW_TILTS.Text = "Show sensor results"
        Me.CHK_SHOW_TILTS.UseVisualStyleBackColor = True
        '
        'GRB_SENSOR_CONTOURS
        '
        Me.GRB_SENSOR_CONTOURS.Controls.Add(Me.CHK_LIST_CHAN_TYPE)
        Me.GRB_SENSOR_CONTOURS.Controls.Add(Me.CHK_SHOW_ALERT_CIRCLES)
        Me.GRB_SENSOR_CONTOURS.Controls.Add(Me.CBX_SENSOR_PROCESSED_RESULT)
        Me.GRB_SENSOR_CONTOURS.Controls.Add(Me.CBX_SENSOR_RESULT_VIEW_OPTS)
        Me.GRB_SENSOR_CONTOURS.Controls.Add(Me.CBX_SENSOR_CONTOURS)
        Me.GRB_SENSOR_CONTOURS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_SENSOR_CONTOURS.Location = New System.Drawing.Point(270, 0)
        Me.GRB_SENSOR_CONTOURS.Name = "GRB_SENSOR_CONTOURS"
        Me.GRB_SENSOR_CONTOURS.Size = New System.Drawing.Size(402, 498)
        Me.GRB_SENSOR_CONTOURS.TabIndex = 43
        Me.GRB_SENSOR_CONTOURS.TabStop = False
        Me.GRB_SENSOR_CONTOURS.Text = "Result View Options"
        '
        'CHK_LIST_CHAN_TYPE
        '
        Me.CHK_LIST_CHAN_TYPE.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CHK_LIST_CHAN_TYPE.FormattingEnabled = True
        Me.CHK_LIST_CHAN_TYPE.Items.AddRange(New Object() {"Temperature", "Tiltmeter A-axis", "Tiltmeter B-axis", "Load cell (force)", "Atmospheric pressure", "Crackmeter DX", "Thermistor temperature (resistance)", "Pressure cell", "Extensometer", "sigma_1", "sigma_2", "sigma_3", "Strain", "Water level", "Displacement", "Strain-Force (raw displacement on gauge)", "Rotation about vertical axis (tilt z)", "Tilt mode (BluVibe YieldPoint)", "Raw Frequency (Hz)", "Tilt Nz (BluVibe YieldPoint)", "On-Off (1-0)"})
        Me.CHK_LIST_CHAN_TYPE.Location = New System.Drawing.Point(3, 75)
        Me.CHK_LIST_CHAN_TYPE.Name = "CHK_LIST_CHAN_TYPE"
        Me.CHK_LIST_CHAN_TYPE.Size = New System.Drawing.Size(396, 399)
        Me.CHK_LIST_CHAN_TYPE.TabIndex = 41
        '
        'CHK_SHOW_ALERT_CIRCLES
        '
        Me.CHK_SHOW_ALERT_CIRCLES.AutoSize = True
        Me.CHK_SHOW_ALERT_CIRCLES.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_SHOW_ALERT_CIRCLES.Location = New System.Drawing.Point(3, 58)
        Me.CHK_SHOW_ALERT_CIRCLES.Name = "CHK_SHOW_ALERT_CIRCLES"
        Me.CHK_SHOW_ALERT_CIRCLES.Size = New System.Drawing.Size(396, 17)
        Me.CHK_SHOW_ALERT_CIRCLES.TabIndex = 44
        Me.CHK_SHOW_ALERT_CIRCLES.Text = "Show sensor/Channel alert values"
        Me.CHK_SHOW_ALERT_CIRCLES.UseVisualStyleBackColor = True
        Me.CHK_SHOW_ALERT_CIRCLES.Visible = False
        '
        'CBX_SENSOR_PROCESSED_RESULT
        '
        Me.CBX_SENSOR_PROCESSED_RESULT.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CBX_SENSOR_PROCESSED_RESULT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SENSOR_PROCESSED_RESULT.FormattingEnabled = True
        Me.CBX_SENSOR_PROCESSED_RESULT.Items.AddRange(New Object() {"Not defined", "Combined tilt change", "Max. tilt direction", "Combined displacement", "Extensometer delta", "Force", "Max displacment", "Min displacement", "On-off (0-1)", "Combined 3D Tilt"})
        Me.CBX_SENSOR_PROCESSED_RESULT.Location = New System.Drawing.Point(3, 474)
        Me.CBX_SENSOR_PROCESSED_RESULT.Name = "CBX_SENSOR_PROCESSED_RESULT"
        Me.CBX_SENSOR_PROCESSED_RESULT.Size = New System.Drawing.Size(396, 21)
        Me.CBX_SENSOR_PROCESSED_RESULT.TabIndex = 42
        '
        'CBX_SENSOR_RESULT_VIEW_OPTS
        '
        Me.CBX_SENSOR_RESULT_VIEW_OPTS.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_SENSOR_RESULT_VIEW_OPTS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SENSOR_RESULT_VIEW_OPTS.FormattingEnabled = True
        Me.CBX_SENSOR_RESULT_VIEW_OPTS.Items.AddRange(New Object() {"Show contours", "Show bubble ratios", "Show contours and bubble ratios"})
        Me.CBX_SENSOR_RESULT_VIEW_OPTS.Location = New System.Drawing.Point(3, 37)
        Me.CBX_SENSOR_RESULT_VIEW_OPTS.Name = "CBX_SENSOR_RESULT_VIEW_OPTS"
        Me.CBX_SENSOR_RESULT_VIEW_OPTS.Size = New System.Drawing.Size(396, 21)
        Me.CBX_SENSOR_RESULT_VIEW_OPTS.TabIndex = 43
        '
        'CBX_SENSOR_CONTOURS
        '
        Me.CBX_SENSOR_CONTOURS.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_SENSOR_CONTOURS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SENSOR_CONTOURS.FormattingEnabled = True
        Me.CBX_SENSOR_CONTOURS.Items.AddRange(New Object() {"Do not show", "Sensor values", "Changes in values", "Raw data", "Processed results"})
        Me.CBX_SENSOR_CONTOURS.Location = New System.Drawing.Point(3, 16)
        Me.CBX_SENSOR_CONTOURS.Name = "CBX_SENSOR_CONTOURS"
        Me.CBX_SENSOR_CONTOURS.Size = New System.Drawing.Size(396, 21)
        Me.CBX_SENSOR_CONTOURS.TabIndex = 40
        '
        'FRM_SensorFilterOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(672, 529)
        Me.Controls.Add(Me.GRB_SENSOR_CONTOURS)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SensorFilterOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Sensor Result Filter Options"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GRB_VIEW_FLTRS.ResumeLayout(False)
        Me.PAN_VIEW_SLIDERS.ResumeLayout(False)
        Me.PAN_VIEW_SLIDERS.PerformLayout()
        CType(Me.TRCK_EL_MIN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TRCK_MAX_EL, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.GRB_SENSOR_CONTOURS.ResumeLayout(False)
        Me.GRB_SENSOR_CONTOURS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GRB_VIEW_FLTRS As GroupBox
    Friend WithEvents PAN_VIEW_SLIDERS As Panel
    Friend WithEvents TRCK_EL_MIN As TrackBar
    Friend WithEvents TRCK_MAX_EL As TrackBar
    Friend WithEvents Panel6 As Panel
    Friend WithEvents LAB_L2 As Label
    Friend WithEvents TXT_EL_MIN As TextBox
    Friend WithEvents Panel5 As Panel
    Friend WithEvents BTN_VIEW_FLTRS_REFRESH As Elegant.Ui.Button
    Friend WithEvents Panel4 As Panel
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents TXT_EL_MAX As TextBox
    Friend WithEvents CBX_VIEW_FILTER As ComboBox
    Friend WithEvents CHK_SHOW_ALERT_STATUS As CheckBox
    Friend WithEvents CHK_SHOW_TILTS As CheckBox
    Friend WithEvents GRB_SENSOR_CONTOURS As GroupBox
    Friend WithEvents CHK_LIST_CHAN_TYPE As CheckedListBox
    Friend WithEvents CHK_SHOW_ALERT_CIRCLES As CheckBox
    Friend WithEvents CBX_SENSOR_PROCESSED_RESULT As ComboBox
    Friend WithEvents CBX_SENSOR_RESULT_VIEW_OPTS As ComboBox
    Friend WithEvents CBX_SENSOR_CONTOURS As ComboBox
End Class
End Namespace
