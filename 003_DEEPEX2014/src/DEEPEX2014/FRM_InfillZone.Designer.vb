Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Partial Class FRM_InfillZone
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
        Me.CBX_SOIL_TYPE = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_StartDepthFromBottom = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_EndFromTop = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_FillType = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_FILLDEPTH = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CHK_ApplyToALL = New Elegant.Ui.CheckBox()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CBX_SOIL_TYPE
        '
        Me.CBX_SOIL_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SOIL_TYPE.FormattingEnabled = True
        Me.CBX_SOIL_TYPE.Location = New System.Drawing.Point(161, 12)
        Me.CBX_SOIL_TYPE.Name = "CBX_SOIL_TYPE"
        Me.CBX_SOIL_TYPE.Size = New System.Drawing.Size(180, 21)
        Me.CBX_SOIL_TYPE.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(58, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 21)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Infill soil"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(11, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(143, 21)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Start distance from bottom"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StartDepthFromBottom
        '
        Me.TXT_StartDepthFromBottom.Location = New System.Drawing.Point(160, 50)
        Me.TXT_StartDepthFromBottom.Name = "TXT_StartDepthFromBottom"
        Me.TXT_StartDepthFromBottom.Size = New System.Drawing.Size(80, 20)
        Me.TXT_StartDepthFromBottom.TabIndex = 3
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(245, 54)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 4
        Me.LAB_L1.Text = "Label3"
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(245, 80)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L2.TabIndex = 7
        Me.LAB_L2.Text = "Label3"
        '
        'TXT_EndFromTop
        '
        Me.TXT_EndFromTop.Location = New System.Drawing.Point(160, 76)
        Me.TXT_EndFromTop.Name = "TXT_EndFromTop"
        Me.TXT_EndFromTop.Size = New System.Drawing.Size(80, 20)
        Me.TXT_EndFromTop.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(11, 75)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(143, 21)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "End distance from top"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(57, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 21)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Fill type"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FillType
        '
        Me.CBX_FillType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FillType.FormattingEnabled = True
        Me.CBX_FillType.Items.AddRange(New Object() {"Fully fill", "Fill specified depth", "Fill to elevation"})
        Me.CBX_FillType.Location = New System.Drawing.Point(160, 102)
        Me.CBX_FillType.Name = "CBX_FillType"
        Me.CBX_FillType.Size = New System.Drawing.Size(180, 21)
        Me.CBX_FillType.TabIndex = 8
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LAB_L3)
        Me.Panel1.Controls.Add(Me.TXT_FILLDEPTH)
        Me.Panel1.Location = New System.Drawing.Point(8, 129)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(332, 38)
        Me.Panel1.TabIndex = 10
        Me.Panel1.Visible = False
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(238, 7)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L3.TabIndex = 7
        Me.LAB_L3.Text = "Label3"
        '
        'TXT_FILLDEPTH
        '
        Me.TXT_FILLDEPTH.Location = New System.Drawing.Point(153, 3)
        Me.TXT_FILLDEPTH.Name = "TXT_FILLDEPTH"
        Me.TXT_FILLDEPTH.Size = New System.Drawing.Size(80, 20)
        Me.TXT_FILLDEPTH.TabIndex = 6
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CHK_ApplyToALL)
        Me.Panel2.Controls.Add(Me.BTNOk)
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Controls.Add(Me.BTNCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 280)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(635, 32)
        Me.Panel2.TabIndex = 11
        '
        'CHK_ApplyToALL
        '
        Me.CHK_ApplyToALL.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_ApplyToALL.Id = "96a1baf4-5d5c-4d2b-9ba5-994ed91b7389"
        Me.CHK_ApplyToALL.Location = New System.Drawing.Point(0, 0)
        Me.CHK_ApplyToALL.Name = "CHK_ApplyToALL"
        Me.CHK_ApplyToALL.Size = New System.Drawing.Size(252, 32)
        Me.CHK_ApplyToALL.TabIndex = 47
        Me.CHK_ApplyToALL.Text = "Apply infill material to all zones"
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(466, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(541, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(560, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGV)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox1.Location = New System.Drawing.Point(347, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(288, 280)
        Me.GroupBox1.TabIndex = 12
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Points (relative coordinates)"
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X, Me.COL_Y})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(282, 261)
        Me.DGV.TabIndex = 0
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "x"
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Y
        '
        Me.COL_Y.HeaderText = "y"
        Me.COL_Y.Name = "COL_Y"
        Me.COL_Y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'FRM_InfillZone
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(635, 312)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CBX_FillType)
        Me.Controls.Add(Me.LAB_L2)
        Me.Controls.Add(Me.TXT_EndFromTop)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LAB_L1)
        Me.Controls.Add(Me.TXT_StartDepthFromBottom)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CBX_SOIL_TYPE)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_InfillZone"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Infill zone options"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CBX_SOIL_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_StartDepthFromBottom As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents TXT_EndFromTop As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_FillType As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents TXT_FILLDEPTH As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Dim WithEvents CHK_ApplyToALL As Elegant.Ui.CheckBox
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Dim WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
