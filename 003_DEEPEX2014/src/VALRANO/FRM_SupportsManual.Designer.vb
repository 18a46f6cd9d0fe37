Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SupportsManual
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_SupportsManual))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LST_ST = New System.Windows.Forms.ListBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBX_PR = New System.Windows.Forms.ComboBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.Col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col2 = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col3 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Col4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.BTN_AddSPnew = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LST_ST)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(2, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(103, 349)
        Me.GroupBox1.TabIndex = 0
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
        Me.GroupBox2.Controls.Add(Me.CBX_PR)
        Me.GroupBox2.Controls.Add(Me.DGR)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(111, 1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(555, 350)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Support Data"
        '
        'CBX_PR
        '
        Me.CBX_PR.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.CBX_PR.FormattingEnabled = True
        Me.CBX_PR.Location = New System.Drawing.Point(11, 64)
        Me.CBX_PR.Name = "CBX_PR"
        Me.CBX_PR.Size = New System.Drawing.Size(100, 21)
        Me.CBX_PR.TabIndex = 8
        Me.CBX_PR.Visible = False
        '
        'DGR
        '
        Me.DGR.AllowUserToAddRows = False
        Me.DGR.AllowUserToResizeColumns = False
        Me.DGR.AllowUserToResizeRows = False
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col1, Me.Col2, Me.Col3, Me.Col4, Me.Col5, Me.Col6, Me.Col7, Me.Col8})
        Me.DGR.Location = New System.Drawing.Point(11, 11)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(538, 333)
        Me.DGR.TabIndex = 0
        '
        'Col1
        '
        Me.Col1.HeaderText = "Z"
        Me.Col1.Name = "Col1"
        Me.Col1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col2
        '
        Me.Col2.FalseValue = "0"
        Me.Col2.HeaderText = "Active"
        Me.Col2.IndeterminateValue = "-1"
        Me.Col2.Name = "Col2"
        Me.Col2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col2.ToolTipText = "Select to activate support for this stage"
        Me.Col2.TrueValue = "1"
        '
        'Col3
        '
        Me.Col3.HeaderText = "Type"
        Me.Col3.Items.AddRange(New Object() {"Tieback", "Strut", "Raker", "Slab", "Fixed", "Spring"})
        Me.Col3.Name = "Col3"
        Me.Col3.ToolTipText = "Select the type of support"
        '
        'Col4
        '
        Me.Col4.HeaderText = "Properties"
        Me.Col4.Name = "Col4"
        Me.Col4.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col5
        '
        Me.Col5.HeaderText = "Angle"
        Me.Col5.Name = "Col5"
        Me.Col5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col6
        '
        Me.Col6.HeaderText = "Lfree"
        Me.Col6.Name = "Col6"
        Me.Col6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col7
        '
        Me.Col7.HeaderText = "Lfix"
        Me.Col7.Name = "Col7"
        Me.Col7.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Col8
        '
        Me.Col8.HeaderText = "Spacing"
        Me.Col8.Name = "Col8"
        Me.Col8.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col8.Width = 50
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'BTN_AddSPnew
        '
        Me.BTN_AddSPnew.Id = "1384b1b3-5bbb-4f50-a7cc-84d0f6842be2"
        Me.BTN_AddSPnew.Location = New System.Drawing.Point(111, 355)
        Me.BTN_AddSPnew.Name = "BTN_AddSPnew"
        Me.BTN_AddSPnew.Size = New System.Drawing.Size(118, 22)
        Me.BTN_AddSPnew.TabIndex = 10
        Me.BTN_AddSPnew.Text = "Add new support"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "b7ecbe8f-5374-4e17-baa1-450a7099a7ee"
        Me.BTNOk.Location = New System.Drawing.Point(585, 354)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 42
        Me.BTNOk.Text = "OK"
        '
        'FRM_SupportsManual
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(666, 385)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.BTN_AddSPnew)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SupportsManual"
        Me.ShowInTaskbar = False
        Me.Text = "Support Data"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents LST_ST As ListBox
    Friend WithEvents DGR As DataGridView
    Friend WithEvents CBX_PR As ComboBox
    Friend WithEvents Col1 As DataGridViewTextBoxColumn
    Friend WithEvents Col2 As DataGridViewCheckBoxColumn
    Friend WithEvents Col3 As DataGridViewComboBoxColumn
    Friend WithEvents Col4 As DataGridViewTextBoxColumn
    Friend WithEvents Col5 As DataGridViewTextBoxColumn
    Friend WithEvents Col6 As DataGridViewTextBoxColumn
    Friend WithEvents Col7 As DataGridViewTextBoxColumn
    Friend WithEvents Col8 As DataGridViewTextBoxColumn
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents BTN_AddSPnew As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
End Class
End Namespace
