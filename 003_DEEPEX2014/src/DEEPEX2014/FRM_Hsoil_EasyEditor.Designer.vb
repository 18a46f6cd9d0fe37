Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Hsoil_EasyEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_Hsoil_EasyEditor))
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_SOIL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_m1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_m2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EST = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.LAB_Equation = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BTN_EstimateAll = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_EstimateAll)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 386)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(545, 43)
        Me.Panel1.TabIndex = 55
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "2d249764-9243-4598-9d8c-2090bbafa13d"
        Me.BTNCancel.Location = New System.Drawing.Point(465, 17)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "49892e56-253b-44f9-ad95-a9708e9a38e3"
        Me.BTNOk.Location = New System.Drawing.Point(406, 17)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DGV)
        Me.GroupBox2.Controls.Add(Me.LAB_Equation)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(545, 386)
        Me.GroupBox2.TabIndex = 57
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Edit multipliers"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_SOIL, Me.COL_m1, Me.COL_m2, Me.COL_EST})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 83)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersVisible = False
        Me.DGV.Size = New System.Drawing.Size(539, 300)
        Me.DGV.TabIndex = 1
        '
        'COL_SOIL
        '
        Me.COL_SOIL.HeaderText = "Soil type"
        Me.COL_SOIL.Name = "COL_SOIL"
        Me.COL_SOIL.ReadOnly = True
        Me.COL_SOIL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_SOIL.Width = 140
        '
        'COL_m1
        '
        Me.COL_m1.HeaderText = "Above the water table m1"
        Me.COL_m1.Name = "COL_m1"
        Me.COL_m1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_m1.Width = 140
        '
        'COL_m2
        '
        Me.COL_m2.HeaderText = "Below the water table m2"
        Me.COL_m2.Name = "COL_m2"
        Me.COL_m2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_m2.Width = 140
        '
        'COL_EST
        '
        Me.COL_EST.HeaderText = "Help"
        Me.COL_EST.Name = "COL_EST"
        Me.COL_EST.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_EST.Text = "Estimate"
        '
        'LAB_Equation
        '
        Me.LAB_Equation.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LAB_Equation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_Equation.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_Equation.Location = New System.Drawing.Point(3, 64)
        Me.LAB_Equation.Name = "LAB_Equation"
        Me.LAB_Equation.Size = New System.Drawing.Size(539, 19)
        Me.LAB_Equation.TabIndex = 2
        Me.LAB_Equation.Text = "Pressure = m x H, units of "
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Location = New System.Drawing.Point(3, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(539, 48)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'BTN_EstimateAll
        '
        Me.BTN_EstimateAll.Location = New System.Drawing.Point(16, 3)
        Me.BTN_EstimateAll.Name = "BTN_EstimateAll"
        Me.BTN_EstimateAll.Size = New System.Drawing.Size(251, 37)
        Me.BTN_EstimateAll.TabIndex = 45
        Me.BTN_EstimateAll.Text = "Estimate all parameters based on soil type and strength (approx.)"
        Me.BTN_EstimateAll.UseVisualStyleBackColor = True
        '
        'FRM_Hsoil_EasyEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(545, 429)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Hsoil_EasyEditor"
        Me.Text = "Edit multipliers m x H exc"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents DGV As DataGridView
    Friend WithEvents LAB_Equation As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents COL_SOIL As DataGridViewTextBoxColumn
    Friend WithEvents COL_m1 As DataGridViewTextBoxColumn
    Friend WithEvents COL_m2 As DataGridViewTextBoxColumn
    Friend WithEvents COL_EST As DataGridViewButtonColumn
    Friend WithEvents BTN_EstimateAll As Button
End Class
End Namespace
