Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_FootingsManual
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_FootingsManual))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LST_ST = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.Col1w = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col1 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col3 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BTN_ApplySameMag = New System.Windows.Forms.Button()
        Me.BTN_Add_SurW = New System.Windows.Forms.Button()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BTN_SameOpt = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LST_ST)
        Me.GroupBox1.Location = New System.Drawing.Point(1, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(103, 349)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Stages"
        '
        'LST_ST
        '
        Me.LST_ST.FormattingEnabled = True
        Me.LST_ST.HorizontalScrollbar = True
        Me.LST_ST.Location = New System.Drawing.Point(2, 13)
        Me.LST_ST.Name = "LST_ST"
        Me.LST_ST.Size = New System.Drawing.Size(99, 329)
        Me.LST_ST.TabIndex = 9
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DGR)
        Me.GroupBox2.Location = New System.Drawing.Point(108, 1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(609, 348)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Enter or Modify Surcharge Data"
        '
        'DGR
        '
        Me.DGR.AllowUserToAddRows = False
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col1w, Me.Col1, Me.Col3, Me.Col7, Me.Col4, Me.Col5, Me.Col6, Me.Col8, Me.Col9, Me.Col10, Me.Col11, Me.Column12, Me.Column13, Me.Column14, Me.Column15, Me.Col16, Me.Col17})
        Me.DGR.Location = New System.Drawing.Point(5, 17)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(598, 324)
        Me.DGR.TabIndex = 0
        '
        'Col1w
        '
        Me.Col1w.HeaderText = "Name"
        Me.Col1w.Name = "Col1w"
        Me.Col1w.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col1w.ToolTipText = "Footing name"
        Me.Col1w.Width = 50
        '
        'Col1
        '
        Me.Col1.FalseValue = "0"
        Me.Col1.HeaderText = "Is Active"
        Me.Col1.IndeterminateValue = "-1"
        Me.Col1.Name = "Col1"
        Me.Col1.TrueValue = "1"
        Me.Col1.Width = 50
        '
        'Col3
        '
        Me.Col3.FalseValue = "0"
        Me.Col3.HeaderText = "Is at Surface"
        Me.Col3.IndeterminateValue = "-1"
        Me.Col3.Name = "Col3"
        Me.Col3.TrueValue = "1"
        Me.Col3.Width = 50
        '
        'Col7
        '
        Me.Col7.HeaderText = "P"
        Me.Col7.Name = "Col7"
        Me.Col7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col7.ToolTipText = "Axial load for current stage on column."
        Me.Col7.Width = 40
        '
        'Col4
        '
        Me.Col4.HeaderText = "X"
        Me.Col4.Name = "Col4"
        Me.Col4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col4.ToolTipText = "X coordinate at footing center"
        Me.Col4.Width = 40
        '
        'Col5
        '
        Me.Col5.HeaderText = "Z"
        Me.Col5.Name = "Col5"
        Me.Col5.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col5.ToolTipText = "Z coordinate (Elevation at footing base)"
        Me.Col5.Width = 40
        '
        'Col6
        '
        Me.Col6.HeaderText = "Y (3D)"
        Me.Col6.Name = "Col6"
        Me.Col6.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col6.ToolTipText = "Out of plane coordinate at footing center"
        Me.Col6.Width = 40
        '
        'Col8
        '
        Me.Col8.HeaderText = "bx"
        Me.Col8.Name = "Col8"
        Me.Col8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col8.ToolTipText = "Footing base dimension along X direction"
        Me.Col8.Width = 30
        '
        'Col9
        '
        Me.Col9.HeaderText = "by"
        Me.Col9.Name = "Col9"
        Me.Col9.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col9.ToolTipText = "Footing y dimension along y axis"
        Me.Col9.Width = 30
        '
        'Col10
        '
        Me.Col10.HeaderText = "T"
        Me.Col10.Name = "Col10"
        Me.Col10.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col10.ToolTipText = "Footing thickness"
        Me.Col10.Width = 30
        '
        'Col11
        '
        Me.Col11.HeaderText = "L"
        Me.Col11.Name = "Col11"
        Me.Col11.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col11.ToolTipText = "Footing column length"
        Me.Col11.Width = 30
        '
        'Column12
        '
        Me.Column12.FalseValue = "0"
        Me.Column12.HeaderText = "Treat as Point Load"
        Me.Column12.IndeterminateValue = "-1"
        Me.Column12.Name = "Column12"
        Me.Column12.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Column12.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Column12.ToolTipText = "Select for footing to be treated as a point load for selected stage"
        Me.Column12.TrueValue = "1"
        Me.Column12.Width = 60
        '
        'Column13
        '
        Me.Column13.FalseValue = "0"
        Me.Column13.HeaderText = "Average over support spacing"
        Me.Column13.IndeterminateValue = "-1"
        Me.Column13.Name = "Column13"
        Me.Column13.ToolTipText = "Averages stress over horizontal support spacing for selected stage"
        Me.Column13.TrueValue = "1"
        Me.Column13.Width = 60
        '
        'Column14
        '
        Me.Column14.HeaderText = "Dx"
        Me.Column14.Name = "Column14"
        Me.Column14.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column14.ToolTipText = "Increment along X axis where footing stress is treated as a point load."
        Me.Column14.Width = 30
        '
        'Column15
        '
        Me.Column15.HeaderText = "Dy"
        Me.Column15.Name = "Column15"
        Me.Column15.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Column15.ToolTipText = "Increment along y axis (3D) where footing stress is treated as a point load"
        Me.Column15.Width = 30
        '
        'Col16
        '
        Me.Col16.HeaderText = "nMin"
        Me.Col16.Name = "Col16"
        Me.Col16.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col16.ToolTipText = "Minimum number of divisions for point load calculations"
        Me.Col16.Width = 30
        '
        'Col17
        '
        Me.Col17.HeaderText = "Dyw"
        Me.Col17.Name = "Col17"
        Me.Col17.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col17.ToolTipText = "Interval for calculation along wall direction (out of plane)"
        Me.Col17.Width = 30
        '
        'BTN_ApplySameMag
        '
        Me.BTN_ApplySameMag.Location = New System.Drawing.Point(265, 355)
        Me.BTN_ApplySameMag.Name = "BTN_ApplySameMag"
        Me.BTN_ApplySameMag.Size = New System.Drawing.Size(162, 35)
        Me.BTN_ApplySameMag.TabIndex = 15
        Me.BTN_ApplySameMag.Text = "Apply same footing load for all stages"
        Me.BTN_ApplySameMag.UseVisualStyleBackColor = True
        '
        'BTN_Add_SurW
        '
        Me.BTN_Add_SurW.Location = New System.Drawing.Point(108, 355)
        Me.BTN_Add_SurW.Name = "BTN_Add_SurW"
        Me.BTN_Add_SurW.Size = New System.Drawing.Size(142, 35)
        Me.BTN_Add_SurW.TabIndex = 13
        Me.BTN_Add_SurW.Text = "Add a new footing"
        Me.BTN_Add_SurW.UseVisualStyleBackColor = True
        '
        'BTNOk
        '
        Me.BTNOk.Location = New System.Drawing.Point(656, 357)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(56, 24)
        Me.BTNOk.TabIndex = 12
        Me.BTNOk.Text = "OK"
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BTN_SameOpt
        '
        Me.BTN_SameOpt.Location = New System.Drawing.Point(441, 355)
        Me.BTN_SameOpt.Name = "BTN_SameOpt"
        Me.BTN_SameOpt.Size = New System.Drawing.Size(162, 35)
        Me.BTN_SameOpt.TabIndex = 16
        Me.BTN_SameOpt.Text = "Apply same options for all footings at all stages"
        Me.ToolTip1.SetToolTip(Me.BTN_SameOpt, "Applies the same secondary options for all footings (treat as point load etc)")
        Me.BTN_SameOpt.UseVisualStyleBackColor = True
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_FootingsManual
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(721, 398)
        Me.Controls.Add(Me.BTN_SameOpt)
        Me.Controls.Add(Me.BTN_ApplySameMag)
        Me.Controls.Add(Me.BTN_Add_SurW)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_FootingsManual"
        Me.ShowInTaskbar = False
        Me.Text = "Manual Data Entry for Footings"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LST_ST As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents BTN_ApplySameMag As System.Windows.Forms.Button
    Friend WithEvents BTN_Add_SurW As System.Windows.Forms.Button
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Col1w As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col1 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Col3 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Col7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column13 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_SameOpt As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
