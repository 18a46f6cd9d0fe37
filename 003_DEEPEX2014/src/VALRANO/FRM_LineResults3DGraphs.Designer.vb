Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_LineResults3DGraphs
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
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CVP1 = New correlationControl.CorrelationValuePicker()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Result = New System.Windows.Forms.ComboBox()
        Me.CBX_Stage = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGV)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(397, 570)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Maximum results"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.ReadOnly = True
        Me.DGV.Size = New System.Drawing.Size(391, 457)
        Me.DGV.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CVP1)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(397, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(647, 570)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Graphs"
        '
        'CVP1
        '
        Me.CVP1.CurveSelectorVisible = False
        Me.CVP1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CVP1.Enabled = False
        Me.CVP1.GraphTitle = "Line Damage Analysis Results"
        Me.CVP1.Location = New System.Drawing.Point(3, 61)
        Me.CVP1.MinimumSize = New System.Drawing.Size(300, 200)
        Me.CVP1.Name = "CVP1"
        Me.CVP1.Size = New System.Drawing.Size(641, 506)
        Me.CVP1.SymbolSize = 5
        Me.CVP1.TabIndex = 3
        Me.CVP1.titleReadOnly = True
        Me.CVP1.XAxisTitle = "x axis"
        Me.CVP1.YAxisTitle = "y axis"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.CBX_Result)
        Me.GroupBox3.Controls.Add(Me.CBX_Stage)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(641, 45)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Select Stage and Results to Display"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(27, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 14)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Stage"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Result
        '
        Me.CBX_Result.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Result.FormattingEnabled = True
        Me.CBX_Result.Items.AddRange(New Object() {"Total displacement", "Settlement", "XY displacement", "X displacement", "Y displacement", "Axial strain (%)", "Axial displacement", "Shear strain combined (%)", "Shear strain horizontal (%)", "Shear strain Vertical (%)", "Elevation Profile differences", "Damage Category Score"})
        Me.CBX_Result.Location = New System.Drawing.Point(281, 18)
        Me.CBX_Result.Name = "CBX_Result"
        Me.CBX_Result.Size = New System.Drawing.Size(261, 21)
        Me.CBX_Result.TabIndex = 1
        '
        'CBX_Stage
        '
        Me.CBX_Stage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Stage.FormattingEnabled = True
        Me.CBX_Stage.Location = New System.Drawing.Point(84, 18)
        Me.CBX_Stage.Name = "CBX_Stage"
        Me.CBX_Stage.Size = New System.Drawing.Size(118, 21)
        Me.CBX_Stage.TabIndex = 0
        '
        'FRM_LineResults3DGraphs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1044, 570)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FRM_LineResults3DGraphs"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Line Results and Graphs"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Result As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_Stage As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CVP1 As correlationControl.CorrelationValuePicker
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
End Class
End Namespace
