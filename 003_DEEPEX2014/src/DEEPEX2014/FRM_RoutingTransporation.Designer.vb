Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_RoutingTransporation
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
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.PAN_LIMIT_DIST = New System.Windows.Forms.Panel()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_LimitingDist = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.CHK_UseLimitingDist = New System.Windows.Forms.CheckBox()
        Me.LAB_SPEED1 = New System.Windows.Forms.Label()
        Me.TXT_WalkSpeed = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBX_TransportType = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXTBOX_ApiKey = New System.Windows.Forms.TextBox()
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_CalcMethod = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.PAN_LIMIT_DIST.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(666, 317)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.PAN_LIMIT_DIST)
        Me.GroupBox4.Controls.Add(Me.CHK_UseLimitingDist)
        Me.GroupBox4.Controls.Add(Me.LAB_SPEED1)
        Me.GroupBox4.Controls.Add(Me.TXT_WalkSpeed)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(2, 170)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(662, 116)
        Me.GroupBox4.TabIndex = 69
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Analysis Options"
        '
        'PAN_LIMIT_DIST
        '
        Me.PAN_LIMIT_DIST.Controls.Add(Me.LAB_L1)
        Me.PAN_LIMIT_DIST.Controls.Add(Me.TXT_LimitingDist)
        Me.PAN_LIMIT_DIST.Controls.Add(Me.Label7)
        Me.PAN_LIMIT_DIST.Location = New System.Drawing.Point(66, 70)
        Me.PAN_LIMIT_DIST.Name = "PAN_LIMIT_DIST"
        Me.PAN_LIMIT_DIST.Size = New System.Drawing.Size(370, 35)
        Me.PAN_LIMIT_DIST.TabIndex = 117
        Me.PAN_LIMIT_DIST.Visible = False
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(288, 12)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 115
        Me.LAB_L1.Text = "Label3"
        '
        'TXT_LimitingDist
        '
        Me.TXT_LimitingDist.Location = New System.Drawing.Point(184, 8)
        Me.TXT_LimitingDist.Name = "TXT_LimitingDist"
        Me.TXT_LimitingDist.Size = New System.Drawing.Size(95, 20)
        Me.TXT_LimitingDist.TabIndex = 114
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(12, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(166, 16)
        Me.Label7.TabIndex = 113
        Me.Label7.Text = "Limiting Distance"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_UseLimitingDist
        '
        Me.CHK_UseLimitingDist.AutoSize = True
        Me.CHK_UseLimitingDist.Location = New System.Drawing.Point(69, 51)
        Me.CHK_UseLimitingDist.Name = "CHK_UseLimitingDist"
        Me.CHK_UseLimitingDist.Size = New System.Drawing.Size(222, 17)
        Me.CHK_UseLimitingDist.TabIndex = 116
        Me.CHK_UseLimitingDist.Text = "Limit distance for source points to stations"
        Me.CHK_UseLimitingDist.UseVisualStyleBackColor = True
        '
        'LAB_SPEED1
        '
        Me.LAB_SPEED1.AutoSize = True
        Me.LAB_SPEED1.Location = New System.Drawing.Point(354, 23)
        Me.LAB_SPEED1.Name = "LAB_SPEED1"
        Me.LAB_SPEED1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_SPEED1.TabIndex = 112
        Me.LAB_SPEED1.Text = "Label3"
        Me.LAB_SPEED1.Visible = False
        '
        'TXT_WalkSpeed
        '
        Me.TXT_WalkSpeed.Location = New System.Drawing.Point(250, 19)
        Me.TXT_WalkSpeed.Name = "TXT_WalkSpeed"
        Me.TXT_WalkSpeed.Size = New System.Drawing.Size(95, 20)
        Me.TXT_WalkSpeed.TabIndex = 111
        Me.TXT_WalkSpeed.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(78, 21)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(166, 16)
        Me.Label5.TabIndex = 110
        Me.Label5.Text = "Walking Speed"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CBX_TransportType)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TXTBOX_ApiKey)
        Me.GroupBox2.Controls.Add(Me.CBX_TYPE)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(2, 67)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Size = New System.Drawing.Size(662, 103)
        Me.GroupBox2.TabIndex = 65
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Internet Service Options"
        '
        'CBX_TransportType
        '
        Me.CBX_TransportType.AutoCompleteCustomSource.AddRange(New String() {"Driving", "Walking"})
        Me.CBX_TransportType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TransportType.FormattingEnabled = True
        Me.CBX_TransportType.Items.AddRange(New Object() {"Walking", "Driving", "Bus"})
        Me.CBX_TransportType.Location = New System.Drawing.Point(118, 73)
        Me.CBX_TransportType.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_TransportType.Name = "CBX_TransportType"
        Me.CBX_TransportType.Size = New System.Drawing.Size(227, 21)
        Me.CBX_TransportType.TabIndex = 68
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(2, 76)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 18)
        Me.Label4.TabIndex = 67
        Me.Label4.Text = "Transportation Type:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(34, 48)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 20)
        Me.Label1.TabIndex = 62
        Me.Label1.Text = "Routing Type:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXTBOX_ApiKey
        '
        Me.TXTBOX_ApiKey.Location = New System.Drawing.Point(118, 22)
        Me.TXTBOX_ApiKey.Margin = New System.Windows.Forms.Padding(2)
        Me.TXTBOX_ApiKey.Name = "TXTBOX_ApiKey"
        Me.TXTBOX_ApiKey.Size = New System.Drawing.Size(530, 20)
        Me.TXTBOX_ApiKey.TabIndex = 64
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.AutoCompleteCustomSource.AddRange(New String() {"Driving", "Walking"})
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = True
        Me.CBX_TYPE.Items.AddRange(New Object() {"Google", "OpenStreet", "MapQuest"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(118, 47)
        Me.CBX_TYPE.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(227, 21)
        Me.CBX_TYPE.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 23)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(105, 19)
        Me.Label2.TabIndex = 63
        Me.Label2.Text = "API Key:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.CBX_CalcMethod)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(2, 15)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(662, 52)
        Me.GroupBox3.TabIndex = 66
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "1. Select Analysis Method"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 19)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 20)
        Me.Label3.TabIndex = 64
        Me.Label3.Text = "Analysis method"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CalcMethod
        '
        Me.CBX_CalcMethod.AutoCompleteCustomSource.AddRange(New String() {"Driving", "Walking"})
        Me.CBX_CalcMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CalcMethod.FormattingEnabled = True
        Me.CBX_CalcMethod.Items.AddRange(New Object() {"Use internet provider service (Google, OpenStreets, etc)", "Simplified calculation from distance"})
        Me.CBX_CalcMethod.Location = New System.Drawing.Point(118, 18)
        Me.CBX_CalcMethod.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_CalcMethod.Name = "CBX_CalcMethod"
        Me.CBX_CalcMethod.Size = New System.Drawing.Size(319, 21)
        Me.CBX_CalcMethod.TabIndex = 63
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(2, 286)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(662, 29)
        Me.Panel1.TabIndex = 61
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "e125362b-97d1-4be8-9271-c3602f335956"
        Me.BTNOk.Location = New System.Drawing.Point(486, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(561, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "f8aa2289-fa14-4556-b3dc-d5592759efc4"
        Me.BTNCancel.Location = New System.Drawing.Point(587, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'FRM_RoutingTransporation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(666, 317)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_RoutingTransporation"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Routing Services"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.PAN_LIMIT_DIST.ResumeLayout(False)
        Me.PAN_LIMIT_DIST.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXTBOX_ApiKey As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents CBX_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_TransportType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_CalcMethod As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_LIMIT_DIST As System.Windows.Forms.Panel
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_LimitingDist As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents CHK_UseLimitingDist As System.Windows.Forms.CheckBox
    Friend WithEvents LAB_SPEED1 As System.Windows.Forms.Label
    Friend WithEvents TXT_WalkSpeed As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
End Class
End Namespace
