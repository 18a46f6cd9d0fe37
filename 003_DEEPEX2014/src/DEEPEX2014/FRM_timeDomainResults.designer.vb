Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_timeDomainResults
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
        Me.CVP_Results = New correlationControl.CorrelationValuePicker()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TAB_results = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_soilMass_options = New System.Windows.Forms.ComboBox()
        Me.DGV_SoilNodes = New System.Windows.Forms.DataGridView()
        Me.xint = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.x = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_results_option = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox2.SuspendLayout()
        Me.TAB_results.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.DGV_SoilNodes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CVP_Results
        '
        Me.CVP_Results.CurveSelectorVisible = False
        Me.CVP_Results.Dock = System.Windows.Forms.DockStyle.Right
        Me.CVP_Results.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CVP_Results.GraphTitle = ""
        Me.CVP_Results.Location = New System.Drawing.Point(514, 0)
        Me.CVP_Results.Margin = New System.Windows.Forms.Padding(5)
        Me.CVP_Results.MinimumSize = New System.Drawing.Size(667, 492)
        Me.CVP_Results.Name = "CVP_Results"
        Me.CVP_Results.Size = New System.Drawing.Size(667, 549)
        Me.CVP_Results.SymbolSize = 5
        Me.CVP_Results.TabIndex = 73
        Me.CVP_Results.titleReadOnly = True
        Me.CVP_Results.XAxisTitle = "time (sec)"
        Me.CVP_Results.YAxisTitle = "Multiplier coefficient"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.TAB_results)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox2.Size = New System.Drawing.Size(514, 549)
        Me.GroupBox2.TabIndex = 75
        Me.GroupBox2.TabStop = False
        '
        'TAB_results
        '
        Me.TAB_results.Controls.Add(Me.TabPage1)
        Me.TAB_results.Controls.Add(Me.TabPage2)
        Me.TAB_results.Controls.Add(Me.TabPage3)
        Me.TAB_results.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TAB_results.Location = New System.Drawing.Point(4, 88)
        Me.TAB_results.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TAB_results.Name = "TAB_results"
        Me.TAB_results.SelectedIndex = 0
        Me.TAB_results.Size = New System.Drawing.Size(506, 457)
        Me.TAB_results.TabIndex = 74
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.CBX_soilMass_options)
        Me.TabPage1.Controls.Add(Me.DGV_SoilNodes)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage1.Size = New System.Drawing.Size(498, 428)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Soil Nodes"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(115, 17)
        Me.Label2.TabIndex = 75
        Me.Label2.Text = " Variable plotted:"
        '
        'CBX_soilMass_options
        '
        Me.CBX_soilMass_options.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_soilMass_options.FormattingEnabled = True
        Me.CBX_soilMass_options.Items.AddRange(New Object() {"Displacement ux", "Displacement uz"})
        Me.CBX_soilMass_options.Location = New System.Drawing.Point(141, 17)
        Me.CBX_soilMass_options.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CBX_soilMass_options.Name = "CBX_soilMass_options"
        Me.CBX_soilMass_options.Size = New System.Drawing.Size(181, 24)
        Me.CBX_soilMass_options.TabIndex = 74
        '
        'DGV_SoilNodes
        '
        Me.DGV_SoilNodes.AllowUserToAddRows = False
        Me.DGV_SoilNodes.AllowUserToDeleteRows = False
        Me.DGV_SoilNodes.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DGV_SoilNodes.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        Me.DGV_SoilNodes.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SoilNodes.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.xint, Me.x, Me.y})
        Me.DGV_SoilNodes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DGV_SoilNodes.GridColor = System.Drawing.SystemColors.ButtonHighlight
        Me.DGV_SoilNodes.Location = New System.Drawing.Point(3, 57)
        Me.DGV_SoilNodes.Margin = New System.Windows.Forms.Padding(4)
        Me.DGV_SoilNodes.MultiSelect = False
        Me.DGV_SoilNodes.Name = "DGV_SoilNodes"
        Me.DGV_SoilNodes.ReadOnly = True
        Me.DGV_SoilNodes.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.DGV_SoilNodes.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGV_SoilNodes.Size = New System.Drawing.Size(492, 369)
        Me.DGV_SoilNodes.TabIndex = 1
        '
        'xint
        '
        Me.xint.HeaderText = "Node id"
        Me.xint.MinimumWidth = 6
        Me.xint.Name = "xint"
        Me.xint.ReadOnly = True
        '
        'x
        '
        Me.x.HeaderText = "x (m)"
        Me.x.MinimumWidth = 6
        Me.x.Name = "x"
        Me.x.ReadOnly = True
        '
        'y
        '
        Me.y.HeaderText = "y (m)"
        Me.y.MinimumWidth = 6
        Me.y.Name = "y"
        Me.y.ReadOnly = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.ComboBox2)
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.ComboBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage2.Size = New System.Drawing.Size(498, 428)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Wall Results"
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(498, 428)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Support Results"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.CBX_results_option)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(4, 19)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(506, 69)
        Me.Panel1.TabIndex = 73
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(159, 17)
        Me.Label1.TabIndex = 73
        Me.Label1.Text = "Time domain results of :"
        '
        'CBX_results_option
        '
        Me.CBX_results_option.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_results_option.FormattingEnabled = True
        Me.CBX_results_option.Items.AddRange(New Object() {"Soil mass"})
        Me.CBX_results_option.Location = New System.Drawing.Point(173, 30)
        Me.CBX_results_option.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.CBX_results_option.Name = "CBX_results_option"
        Me.CBX_results_option.Size = New System.Drawing.Size(153, 24)
        Me.CBX_results_option.TabIndex = 72
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 549)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4)
        Me.GroupBox1.Size = New System.Drawing.Size(1181, 57)
        Me.GroupBox1.TabIndex = 74
        Me.GroupBox1.TabStop = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Button2.Location = New System.Drawing.Point(1057, 14)
        Me.Button2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(113, 37)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Close"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(21, 51)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(115, 17)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = " Variable plotted:"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Items.AddRange(New Object() {"Displacement ux", "Displacement uz", "Moment M", "shear force Q", "Axial force N"})
        Me.ComboBox1.Location = New System.Drawing.Point(141, 48)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(181, 24)
        Me.ComboBox1.TabIndex = 76
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.ButtonHighlight
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2, Me.DataGridViewTextBoxColumn3})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DataGridView1.GridColor = System.Drawing.SystemColors.ButtonHighlight
        Me.DataGridView1.Location = New System.Drawing.Point(3, 91)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(492, 335)
        Me.DataGridView1.TabIndex = 78
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Node id"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "x (m)"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "y (m)"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 6
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(81, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 17)
        Me.Label4.TabIndex = 80
        Me.Label4.Text = "Wall Id:"
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(141, 11)
        Me.ComboBox2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(181, 24)
        Me.ComboBox2.TabIndex = 79
        '
        'FRM_timeDomainResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1181, 606)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.CVP_Results)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_timeDomainResults"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Time Domain Results"
        Me.GroupBox2.ResumeLayout(False)
        Me.TAB_results.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.DGV_SoilNodes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CVP_Results As correlationControl.CorrelationValuePicker
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents CBX_results_option As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Button2 As Button
    Friend WithEvents TAB_results As TabControl
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents DGV_SoilNodes As DataGridView
    Friend WithEvents xint As DataGridViewTextBoxColumn
    Friend WithEvents x As DataGridViewTextBoxColumn
    Friend WithEvents y As DataGridViewTextBoxColumn
    Friend WithEvents Label2 As Label
    Friend WithEvents CBX_soilMass_options As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents Label3 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label4 As Label
    Friend WithEvents ComboBox2 As ComboBox
End Class
End Namespace
