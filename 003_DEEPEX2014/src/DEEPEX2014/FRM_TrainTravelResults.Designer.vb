Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TrainTravelResults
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
        Me.CBX_TrainTravelResult = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CorrelationValuePicker1 = New correlationControl.CorrelationValuePicker()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.CVP2 = New correlationControl.CorrelationValuePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LAB_TRAVEL_MIN = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.LAB_TRAVEL_MIN)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.CBX_TrainTravelResult)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(966, 59)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select line"
        '
        'CBX_TrainTravelResult
        '
        Me.CBX_TrainTravelResult.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TrainTravelResult.FormattingEnabled = True
        Me.CBX_TrainTravelResult.Location = New System.Drawing.Point(6, 19)
        Me.CBX_TrainTravelResult.Name = "CBX_TrainTravelResult"
        Me.CBX_TrainTravelResult.Size = New System.Drawing.Size(211, 21)
        Me.CBX_TrainTravelResult.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 600)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(966, 29)
        Me.Panel1.TabIndex = 64
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "892206b0-3b4b-468d-9789-b0cd95d44ec1"
        Me.BTNOk.Location = New System.Drawing.Point(891, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TabControl1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 59)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(966, 541)
        Me.GroupBox2.TabIndex = 65
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Graphs"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 16)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(960, 522)
        Me.TabControl1.TabIndex = 18
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CorrelationValuePicker1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(952, 496)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Train Speed vs. Position"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CorrelationValuePicker1
        '
        Me.CorrelationValuePicker1.CurveSelectorVisible = True
        Me.CorrelationValuePicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CorrelationValuePicker1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CorrelationValuePicker1.GraphTitle = "Train Speed vs. Position"
        Me.CorrelationValuePicker1.Location = New System.Drawing.Point(3, 3)
        Me.CorrelationValuePicker1.Margin = New System.Windows.Forms.Padding(4)
        Me.CorrelationValuePicker1.MinimumSize = New System.Drawing.Size(700, 400)
        Me.CorrelationValuePicker1.Name = "CorrelationValuePicker1"
        Me.CorrelationValuePicker1.Size = New System.Drawing.Size(946, 490)
        Me.CorrelationValuePicker1.SymbolSize = 5
        Me.CorrelationValuePicker1.TabIndex = 17
        Me.CorrelationValuePicker1.titleReadOnly = True
        Me.CorrelationValuePicker1.XAxisTitle = "Position from start"
        Me.CorrelationValuePicker1.YAxisTitle = "Speed"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CVP2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(952, 496)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Position vs. Time"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'CVP2
        '
        Me.CVP2.CurveSelectorVisible = False
        Me.CVP2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVP2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CVP2.GraphTitle = "Train Position vs. Time"
        Me.CVP2.Location = New System.Drawing.Point(3, 3)
        Me.CVP2.Margin = New System.Windows.Forms.Padding(4)
        Me.CVP2.MinimumSize = New System.Drawing.Size(700, 400)
        Me.CVP2.Name = "CVP2"
        Me.CVP2.Size = New System.Drawing.Size(946, 490)
        Me.CVP2.SymbolSize = 5
        Me.CVP2.TabIndex = 18
        Me.CVP2.titleReadOnly = True
        Me.CVP2.XAxisTitle = "Time (sec)"
        Me.CVP2.YAxisTitle = "Position"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(276, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(125, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Total Travel Time"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_TRAVEL_MIN
        '
        Me.LAB_TRAVEL_MIN.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_TRAVEL_MIN.Location = New System.Drawing.Point(406, 23)
        Me.LAB_TRAVEL_MIN.Name = "LAB_TRAVEL_MIN"
        Me.LAB_TRAVEL_MIN.Size = New System.Drawing.Size(107, 20)
        Me.LAB_TRAVEL_MIN.TabIndex = 2
        Me.LAB_TRAVEL_MIN.Text = "min"
        Me.LAB_TRAVEL_MIN.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(519, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 20)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "min"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FRM_TrainTravelResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(966, 629)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.MinimizeBox = False
        Me.Name = "FRM_TrainTravelResults"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Train Travel Analysis Results"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_TrainTravelResult As ComboBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CorrelationValuePicker1 As correlationControl.CorrelationValuePicker
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents CVP2 As correlationControl.CorrelationValuePicker
    Friend WithEvents LAB_TRAVEL_MIN As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
End Class
End Namespace
