Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UCONTROL_TopoReport
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_Visible = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_LAST_READ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DZ = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DTOTAL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TOTAL2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ALERT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.BTN_REG = New Elegant.Ui.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_COLLECTION = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BTN_REGEN_GRAPHS = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.GRAPH_TOTAL = New correlationControl.CorrelationValuePicker()
        Me.GRAPH_DZ = New correlationControl.CorrelationValuePicker()
        Me.SplitContainer4 = New System.Windows.Forms.SplitContainer()
        Me.GRAPH_DX = New correlationControl.CorrelationValuePicker()
        Me.GRAPH_DY = New correlationControl.CorrelationValuePicker()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer4.Panel1.SuspendLayout()
        Me.SplitContainer4.Panel2.SuspendLayout()
        Me.SplitContainer4.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DGV)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BTN_REG)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.CBX_COLLECTION)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BTN_REGEN_GRAPHS)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1269, 765)
        Me.SplitContainer1.SplitterDistance = 439
        Me.SplitContainer1.TabIndex = 0
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Visible, Me.COL_NAME, Me.COL_LAST_READ, Me.COL_DZ, Me.COL_DX, Me.COL_DY, Me.COL_DTOTAL, Me.COL_TOTAL2, Me.COL_ALERT, Me.COL_EDIT})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(0, 47)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersVisible = False
        Me.DGV.Size = New System.Drawing.Size(439, 608)
        Me.DGV.TabIndex = 6
        '
        'COL_Visible
        '
        Me.COL_Visible.FalseValue = "0"
        Me.COL_Visible.HeaderText = "Visible"
        Me.COL_Visible.IndeterminateValue = "-1"
        Me.COL_Visible.Name = "COL_Visible"
        Me.COL_Visible.TrueValue = "1"
        Me.COL_Visible.Width = 50
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "Point Name"
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.ReadOnly = True
        Me.COL_NAME.Width = 50
        '
        'COL_LAST_READ
        '
        Me.COL_LAST_READ.HeaderText = "Last Reading"
        Me.COL_LAST_READ.Name = "COL_LAST_READ"
        Me.COL_LAST_READ.ReadOnly = True
        Me.COL_LAST_READ.Width = 90
        '
        'COL_DZ
        '
        Me.COL_DZ.HeaderText = "Vertical Dz"
        Me.COL_DZ.Name = "COL_DZ"
        Me.COL_DZ.ReadOnly = True
        Me.COL_DZ.Width = 60
        '
        'COL_DX
        '
        Me.COL_DX.HeaderText = "Dx"
        Me.COL_DX.Name = "COL_DX"
        Me.COL_DX.ReadOnly = True
        Me.COL_DX.Width = 60
        '
        'COL_DY
        '
        Me.COL_DY.HeaderText = "Dy"
        Me.COL_DY.Name = "COL_DY"
        Me.COL_DY.ReadOnly = True
        Me.COL_DY.Width = 60
        '
        'COL_DTOTAL
        '
        Me.COL_DTOTAL.HeaderText = "Dxy"
        Me.COL_DTOTAL.Name = "COL_DTOTAL"
        Me.COL_DTOTAL.ReadOnly = True
        Me.COL_DTOTAL.Width = 60
        '
        'COL_TOTAL2
        '
        Me.COL_TOTAL2.HeaderText = "Total Disp."
        Me.COL_TOTAL2.Name = "COL_TOTAL2"
        Me.COL_TOTAL2.ReadOnly = True
        '
        'COL_ALERT
        '
        Me.COL_ALERT.HeaderText = "Alert Level"
        Me.COL_ALERT.Name = "COL_ALERT"
        Me.COL_ALERT.ReadOnly = True
        Me.COL_ALERT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_ALERT.Width = 60
        '
        'COL_EDIT
        '
        Me.COL_EDIT.HeaderText = "Edit"
        Me.COL_EDIT.Name = "COL_EDIT"
        '
        'BTN_REG
        '
        Me.BTN_REG.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_REG.Id = "2245aedb-047f-4f53-a2ed-240b083eb92a"
        Me.BTN_REG.Location = New System.Drawing.Point(0, 655)
        Me.BTN_REG.Name = "BTN_REG"
        Me.BTN_REG.Size = New System.Drawing.Size(439, 55)
        Me.BTN_REG.TabIndex = 5
        Me.BTN_REG.Text = "Regenerate Point Styles"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(439, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Select points to view"
        '
        'CBX_COLLECTION
        '
        Me.CBX_COLLECTION.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_COLLECTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_COLLECTION.FormattingEnabled = True
        Me.CBX_COLLECTION.Location = New System.Drawing.Point(0, 13)
        Me.CBX_COLLECTION.Name = "CBX_COLLECTION"
        Me.CBX_COLLECTION.Size = New System.Drawing.Size(439, 21)
        Me.CBX_COLLECTION.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(439, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Select topo collection (site)"
        '
        'BTN_REGEN_GRAPHS
        '
        Me.BTN_REGEN_GRAPHS.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_REGEN_GRAPHS.Id = "676b5363-809f-4a90-9f88-883bb4026dfe"
        Me.BTN_REGEN_GRAPHS.Location = New System.Drawing.Point(0, 710)
        Me.BTN_REGEN_GRAPHS.Name = "BTN_REGEN_GRAPHS"
        Me.BTN_REGEN_GRAPHS.Size = New System.Drawing.Size(439, 55)
        Me.BTN_REGEN_GRAPHS.TabIndex = 4
        Me.BTN_REGEN_GRAPHS.Text = "Regenerate Graphs"
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.SplitContainer2)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(826, 765)
        Me.Panel1.TabIndex = 0
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.SplitContainer3)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.SplitContainer4)
        Me.SplitContainer2.Size = New System.Drawing.Size(809, 1280)
        Me.SplitContainer2.SplitterDistance = 796
        Me.SplitContainer2.TabIndex = 0
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer3.Name = "SplitContainer3"
        Me.SplitContainer3.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.GRAPH_TOTAL)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.GRAPH_DZ)
        Me.SplitContainer3.Size = New System.Drawing.Size(809, 796)
        Me.SplitContainer3.SplitterDistance = 387
        Me.SplitContainer3.TabIndex = 0
        '
        'GRAPH_TOTAL
        '
        Me.GRAPH_TOTAL.CurveSelectorVisible = True
        Me.GRAPH_TOTAL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRAPH_TOTAL.GraphTitle = ""
        Me.GRAPH_TOTAL.Location = New System.Drawing.Point(0, 0)
        Me.GRAPH_TOTAL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GRAPH_TOTAL.MinimumSize = New System.Drawing.Size(300, 200)
        Me.GRAPH_TOTAL.Name = "GRAPH_TOTAL"
        Me.GRAPH_TOTAL.Size = New System.Drawing.Size(809, 387)
        Me.GRAPH_TOTAL.SymbolSize = 5
        Me.GRAPH_TOTAL.TabIndex = 4
        Me.GRAPH_TOTAL.titleReadOnly = False
        Me.GRAPH_TOTAL.XAxisTitle = ""
        Me.GRAPH_TOTAL.YAxisTitle = ""
        '
        'GRAPH_DZ
        '
        Me.GRAPH_DZ.CurveSelectorVisible = True
        Me.GRAPH_DZ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRAPH_DZ.GraphTitle = ""
        Me.GRAPH_DZ.Location = New System.Drawing.Point(0, 0)
        Me.GRAPH_DZ.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GRAPH_DZ.MinimumSize = New System.Drawing.Size(300, 200)
        Me.GRAPH_DZ.Name = "GRAPH_DZ"
        Me.GRAPH_DZ.Size = New System.Drawing.Size(809, 405)
        Me.GRAPH_DZ.SymbolSize = 5
        Me.GRAPH_DZ.TabIndex = 5
        Me.GRAPH_DZ.titleReadOnly = False
        Me.GRAPH_DZ.XAxisTitle = ""
        Me.GRAPH_DZ.YAxisTitle = ""
        '
        'SplitContainer4
        '
        Me.SplitContainer4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer4.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer4.Name = "SplitContainer4"
        Me.SplitContainer4.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer4.Panel1
        '
        Me.SplitContainer4.Panel1.Controls.Add(Me.GRAPH_DX)
        '
        'SplitContainer4.Panel2
        '
        Me.SplitContainer4.Panel2.Controls.Add(Me.GRAPH_DY)
        Me.SplitContainer4.Size = New System.Drawing.Size(809, 480)
        Me.SplitContainer4.SplitterDistance = 283
        Me.SplitContainer4.TabIndex = 0
        '
        'GRAPH_DX
        '
        Me.GRAPH_DX.CurveSelectorVisible = True
        Me.GRAPH_DX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRAPH_DX.GraphTitle = ""
        Me.GRAPH_DX.Location = New System.Drawing.Point(0, 0)
        Me.GRAPH_DX.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GRAPH_DX.MinimumSize = New System.Drawing.Size(300, 200)
        Me.GRAPH_DX.Name = "GRAPH_DX"
        Me.GRAPH_DX.Size = New System.Drawing.Size(809, 283)
        Me.GRAPH_DX.SymbolSize = 5
        Me.GRAPH_DX.TabIndex = 6
        Me.GRAPH_DX.titleReadOnly = False
        Me.GRAPH_DX.XAxisTitle = ""
        Me.GRAPH_DX.YAxisTitle = ""
        '
        'GRAPH_DY
        '
        Me.GRAPH_DY.CurveSelectorVisible = True
        Me.GRAPH_DY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRAPH_DY.GraphTitle = ""
        Me.GRAPH_DY.Location = New System.Drawing.Point(0, 0)
        Me.GRAPH_DY.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.GRAPH_DY.MinimumSize = New System.Drawing.Size(300, 200)
        Me.GRAPH_DY.Name = "GRAPH_DY"
        Me.GRAPH_DY.Size = New System.Drawing.Size(809, 200)
        Me.GRAPH_DY.SymbolSize = 5
        Me.GRAPH_DY.TabIndex = 7
        Me.GRAPH_DY.titleReadOnly = False
        Me.GRAPH_DY.XAxisTitle = ""
        Me.GRAPH_DY.YAxisTitle = ""
        '
        'UCONTROL_TopoReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "UCONTROL_TopoReport"
        Me.Size = New System.Drawing.Size(1269, 765)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer4.Panel1.ResumeLayout(False)
        Me.SplitContainer4.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents GRAPH_TOTAL As correlationControl.CorrelationValuePicker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GRAPH_DZ As correlationControl.CorrelationValuePicker
    Friend WithEvents GRAPH_DY As correlationControl.CorrelationValuePicker
    Friend WithEvents GRAPH_DX As correlationControl.CorrelationValuePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_COLLECTION As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTN_REGEN_GRAPHS As Elegant.Ui.Button
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer4 As System.Windows.Forms.SplitContainer
    Friend WithEvents BTN_REG As Elegant.Ui.Button
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_Visible As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_NAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_LAST_READ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DZ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DY As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DTOTAL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_TOTAL2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ALERT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT As System.Windows.Forms.DataGridViewButtonColumn
End Class
End Namespace
