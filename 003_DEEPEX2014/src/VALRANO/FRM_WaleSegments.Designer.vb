Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_WaleSegments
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBX_SUP = New System.Windows.Forms.ComboBox()
        Me.CBX_Seg = New System.Windows.Forms.ComboBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.Col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Wale = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_N1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_N2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Col_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_WP = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Col_WS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SUP = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_AutoZ = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_AutoSEG = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GRB_Act = New System.Windows.Forms.GroupBox()
        Me.CHK_userAct = New System.Windows.Forms.CheckBox()
        Me.DGR_ACT = New System.Windows.Forms.DataGridView()
        Me.COL_ACT = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_Act.SuspendLayout()
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CBX_SUP)
        Me.GroupBox2.Controls.Add(Me.CBX_Seg)
        Me.GroupBox2.Controls.Add(Me.DGR)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(6, 10)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(696, 397)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Wale Segments"
        '
        'CBX_SUP
        '
        Me.CBX_SUP.Location = New System.Drawing.Point(548, 58)
        Me.CBX_SUP.Name = "CBX_SUP"
        Me.CBX_SUP.Size = New System.Drawing.Size(60, 20)
        Me.CBX_SUP.TabIndex = 44
        Me.CBX_SUP.Visible = False
        '
        'CBX_Seg
        '
        Me.CBX_Seg.Location = New System.Drawing.Point(449, 58)
        Me.CBX_Seg.Name = "CBX_Seg"
        Me.CBX_Seg.Size = New System.Drawing.Size(97, 20)
        Me.CBX_Seg.TabIndex = 43
        Me.CBX_Seg.Visible = False
        '
        'DGR
        '
        Me.DGR.AllowUserToResizeColumns = False
        Me.DGR.AllowUserToResizeRows = False
        Me.DGR.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col1, Me.Col_Wale, Me.COL_N1, Me.COL_N2, Me.Col_Z, Me.Col_WP, Me.Col_WS, Me.Col_SUP, Me.COL_AutoZ, Me.COL_AutoSEG})
        Me.DGR.Location = New System.Drawing.Point(6, 15)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(686, 376)
        Me.DGR.TabIndex = 42
        '
        'Col1
        '
        Me.Col1.HeaderText = "Name"
        Me.Col1.Name = "Col1"
        Me.Col1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col1.Width = 80
        '
        'Col_Wale
        '
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_Wale.DefaultCellStyle = DataGridViewCellStyle1
        Me.Col_Wale.HeaderText = "Waler Type"
        Me.Col_Wale.Name = "Col_Wale"
        Me.Col_Wale.Width = 80
        '
        'COL_N1
        '
        Me.COL_N1.HeaderText = "Node 1"
        Me.COL_N1.Name = "COL_N1"
        Me.COL_N1.Width = 60
        '
        'COL_N2
        '
        Me.COL_N2.HeaderText = "Node 2"
        Me.COL_N2.Name = "COL_N2"
        Me.COL_N2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_N2.Width = 60
        '
        'Col_Z
        '
        Me.Col_Z.HeaderText = "Z"
        Me.Col_Z.Name = "Col_Z"
        Me.Col_Z.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col_Z.ToolTipText = "(User Elevation)"
        Me.Col_Z.Width = 40
        '
        'Col_WP
        '
        Me.Col_WP.HeaderText = "Wall Perimeter"
        Me.Col_WP.Items.AddRange(New Object() {"0: Use Wall L", "1: Same Toe EL", "2: User L1-L2"})
        Me.Col_WP.Name = "Col_WP"
        Me.Col_WP.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_WP.ToolTipText = "Select loading wall perimeter"
        Me.Col_WP.Width = 80
        '
        'Col_WS
        '
        Me.Col_WS.HeaderText = "Wall Segment"
        Me.Col_WS.Name = "Col_WS"
        Me.Col_WS.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_WS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col_WS.ToolTipText = "(Used wall segment)"
        '
        'Col_SUP
        '
        Me.Col_SUP.HeaderText = "Support Index"
        Me.Col_SUP.Name = "Col_SUP"
        Me.Col_SUP.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_SUP.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col_SUP.ToolTipText = "(Select the support index loading the wale)"
        Me.Col_SUP.Width = 60
        '
        'COL_AutoZ
        '
        Me.COL_AutoZ.HeaderText = "Auto Z"
        Me.COL_AutoZ.Name = "COL_AutoZ"
        Me.COL_AutoZ.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_AutoZ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.COL_AutoZ.ToolTipText = "(End wall Length)"
        Me.COL_AutoZ.Width = 40
        '
        'COL_AutoSEG
        '
        Me.COL_AutoSEG.FalseValue = "0"
        Me.COL_AutoSEG.HeaderText = "Follow Wall Perimeter"
        Me.COL_AutoSEG.Name = "COL_AutoSEG"
        Me.COL_AutoSEG.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_AutoSEG.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.COL_AutoSEG.ToolTipText = "Select for wale to follow wall segment NODES"
        Me.COL_AutoSEG.TrueValue = "1"
        Me.COL_AutoSEG.Width = 40
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BTNCancel.Location = New System.Drawing.Point(778, 416)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(48, 24)
        Me.BTNCancel.TabIndex = 16
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTNOk.Location = New System.Drawing.Point(716, 416)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(56, 24)
        Me.BTNOk.TabIndex = 15
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(2, -3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(705, 413)
        Me.GroupBox1.TabIndex = 14
        Me.GroupBox1.TabStop = False
        '
        'GRB_Act
        '
        Me.GRB_Act.Controls.Add(Me.CHK_userAct)
        Me.GRB_Act.Controls.Add(Me.DGR_ACT)
        Me.GRB_Act.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Act.Location = New System.Drawing.Point(710, -1)
        Me.GRB_Act.Name = "GRB_Act"
        Me.GRB_Act.Size = New System.Drawing.Size(119, 411)
        Me.GRB_Act.TabIndex = 47
        Me.GRB_Act.TabStop = False
        Me.GRB_Act.Text = "Activate"
        '
        'CHK_userAct
        '
        Me.CHK_userAct.Location = New System.Drawing.Point(8, 14)
        Me.CHK_userAct.Name = "CHK_userAct"
        Me.CHK_userAct.Size = New System.Drawing.Size(105, 43)
        Me.CHK_userAct.TabIndex = 49
        Me.CHK_userAct.Text = "Use user defined activations"
        Me.CHK_userAct.UseVisualStyleBackColor = True
        '
        'DGR_ACT
        '
        Me.DGR_ACT.AllowUserToResizeColumns = False
        Me.DGR_ACT.AllowUserToResizeRows = False
        Me.DGR_ACT.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DGR_ACT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_ACT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ACT})
        Me.DGR_ACT.Location = New System.Drawing.Point(6, 63)
        Me.DGR_ACT.Name = "DGR_ACT"
        Me.DGR_ACT.Size = New System.Drawing.Size(108, 342)
        Me.DGR_ACT.TabIndex = 48
        '
        'COL_ACT
        '
        Me.COL_ACT.FalseValue = "0"
        Me.COL_ACT.HeaderText = "Stage"
        Me.COL_ACT.IndeterminateValue = "-1"
        Me.COL_ACT.Name = "COL_ACT"
        Me.COL_ACT.TrueValue = "1"
        Me.COL_ACT.Width = 60
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_WaleSegments
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(828, 442)
        Me.Controls.Add(Me.GRB_Act)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_WaleSegments"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Waler Elements 3D"
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB_Act.ResumeLayout(False)
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Seg As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_SUP As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_Act As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_userAct As System.Windows.Forms.CheckBox
    Friend WithEvents DGR_ACT As System.Windows.Forms.DataGridView
    Friend WithEvents COL_ACT As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Col1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_Wale As DataGridViewComboBoxColumn
    Friend WithEvents COL_N1 As DataGridViewComboBoxColumn
    Friend WithEvents COL_N2 As DataGridViewComboBoxColumn
    Friend WithEvents Col_Z As DataGridViewTextBoxColumn
    Friend WithEvents Col_WP As DataGridViewComboBoxColumn
    Friend WithEvents Col_WS As DataGridViewTextBoxColumn
    Friend WithEvents Col_SUP As DataGridViewTextBoxColumn
    Friend WithEvents COL_AutoZ As DataGridViewCheckBoxColumn
    Friend WithEvents COL_AutoSEG As DataGridViewCheckBoxColumn
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
