Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_BuildingDamageActionLimitProfile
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.DGV_BASICS = New System.Windows.Forms.DataGridView()
        Me.COL_CATEGORY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DESCR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_COLOR = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.COL_PERCENT_MIN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_PercentMax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_HasSettlement = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_ValMinSettlement = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MaxSettlement = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_HasDistortion = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_MinDistortion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MaxDistortion = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_HasHorLimits = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_DX_MIN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DX_Max = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_HasTotalLimits = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_Min_DTOTAL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MAX_TOTAL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        CType(Me.DGV_BASICS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 421)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1187, 29)
        Me.Panel1.TabIndex = 59
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "2fddc16f-b504-4b44-9132-738f98a7aa89"
        Me.BTNOk.Location = New System.Drawing.Point(1011, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(1086, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "3907d662-6af4-4d64-ab4f-5c728011ae23"
        Me.BTNCancel.Location = New System.Drawing.Point(1112, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(4, 12)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(202, 20)
        Me.Label17.TabIndex = 61
        Me.Label17.Text = "Description"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(212, 12)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(568, 20)
        Me.TXT_Name.TabIndex = 60
        '
        'DGV_BASICS
        '
        Me.DGV_BASICS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_BASICS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_CATEGORY, Me.COL_DESCR, Me.COL_COLOR, Me.COL_PERCENT_MIN, Me.COL_PercentMax, Me.COL_HasSettlement, Me.COL_ValMinSettlement, Me.COL_MaxSettlement, Me.COL_HasDistortion, Me.COL_MinDistortion, Me.COL_MaxDistortion, Me.COL_HasHorLimits, Me.COL_DX_MIN, Me.COL_DX_Max, Me.COL_HasTotalLimits, Me.COL_Min_DTOTAL, Me.COL_MAX_TOTAL})
        Me.DGV_BASICS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_BASICS.Location = New System.Drawing.Point(3, 16)
        Me.DGV_BASICS.Name = "DGV_BASICS"
        Me.DGV_BASICS.Size = New System.Drawing.Size(1181, 350)
        Me.DGV_BASICS.TabIndex = 62
        '
        'COL_CATEGORY
        '
        Me.COL_CATEGORY.HeaderText = "Category Number"
        Me.COL_CATEGORY.Name = "COL_CATEGORY"
        '
        'COL_DESCR
        '
        Me.COL_DESCR.HeaderText = "Description"
        Me.COL_DESCR.Name = "COL_DESCR"
        '
        'COL_COLOR
        '
        Me.COL_COLOR.HeaderText = "Color"
        Me.COL_COLOR.Name = "COL_COLOR"
        Me.COL_COLOR.Width = 60
        '
        'COL_PERCENT_MIN
        '
        Me.COL_PERCENT_MIN.HeaderText = "From % (Max)"
        Me.COL_PERCENT_MIN.Name = "COL_PERCENT_MIN"
        Me.COL_PERCENT_MIN.Width = 60
        '
        'COL_PercentMax
        '
        Me.COL_PercentMax.HeaderText = "To % (Max)"
        Me.COL_PercentMax.Name = "COL_PercentMax"
        Me.COL_PercentMax.Width = 60
        '
        'COL_HasSettlement
        '
        Me.COL_HasSettlement.FalseValue = "0"
        Me.COL_HasSettlement.HeaderText = "Has Settlement Limits"
        Me.COL_HasSettlement.IndeterminateValue = "-1"
        Me.COL_HasSettlement.Name = "COL_HasSettlement"
        Me.COL_HasSettlement.TrueValue = "1"
        Me.COL_HasSettlement.Width = 60
        '
        'COL_ValMinSettlement
        '
        Me.COL_ValMinSettlement.HeaderText = "Min. settlement"
        Me.COL_ValMinSettlement.Name = "COL_ValMinSettlement"
        Me.COL_ValMinSettlement.Width = 60
        '
        'COL_MaxSettlement
        '
        Me.COL_MaxSettlement.HeaderText = "Max. Settlement"
        Me.COL_MaxSettlement.Name = "COL_MaxSettlement"
        Me.COL_MaxSettlement.Width = 60
        '
        'COL_HasDistortion
        '
        Me.COL_HasDistortion.FalseValue = "0"
        Me.COL_HasDistortion.HeaderText = "Has Distortion Limits"
        Me.COL_HasDistortion.IndeterminateValue = "-1"
        Me.COL_HasDistortion.Name = "COL_HasDistortion"
        Me.COL_HasDistortion.TrueValue = "1"
        Me.COL_HasDistortion.Width = 60
        '
        'COL_MinDistortion
        '
        Me.COL_MinDistortion.HeaderText = "Min. distortion"
        Me.COL_MinDistortion.Name = "COL_MinDistortion"
        Me.COL_MinDistortion.Width = 60
        '
        'COL_MaxDistortion
        '
        Me.COL_MaxDistortion.HeaderText = "Max. Distortion"
        Me.COL_MaxDistortion.Name = "COL_MaxDistortion"
        Me.COL_MaxDistortion.Width = 60
        '
        'COL_HasHorLimits
        '
        Me.COL_HasHorLimits.FalseValue = "0"
        Me.COL_HasHorLimits.HeaderText = "Has Horizontal Displacement Limits"
        Me.COL_HasHorLimits.IndeterminateValue = "-1"
        Me.COL_HasHorLimits.Name = "COL_HasHorLimits"
        Me.COL_HasHorLimits.TrueValue = "1"
        Me.COL_HasHorLimits.Width = 60
        '
        'COL_DX_MIN
        '
        Me.COL_DX_MIN.HeaderText = "Min Dh"
        Me.COL_DX_MIN.Name = "COL_DX_MIN"
        Me.COL_DX_MIN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_DX_MIN.Width = 60
        '
        'COL_DX_Max
        '
        Me.COL_DX_Max.HeaderText = "Max. Dh"
        Me.COL_DX_Max.Name = "COL_DX_Max"
        Me.COL_DX_Max.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_DX_Max.Width = 60
        '
        'COL_HasTotalLimits
        '
        Me.COL_HasTotalLimits.FalseValue = "0"
        Me.COL_HasTotalLimits.HeaderText = "Has Total Displacement Limits"
        Me.COL_HasTotalLimits.IndeterminateValue = "-1"
        Me.COL_HasTotalLimits.Name = "COL_HasTotalLimits"
        Me.COL_HasTotalLimits.TrueValue = "1"
        Me.COL_HasTotalLimits.Width = 60
        '
        'COL_Min_DTOTAL
        '
        Me.COL_Min_DTOTAL.HeaderText = "Min. Dtotal"
        Me.COL_Min_DTOTAL.Name = "COL_Min_DTOTAL"
        Me.COL_Min_DTOTAL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Min_DTOTAL.Width = 60
        '
        'COL_MAX_TOTAL
        '
        Me.COL_MAX_TOTAL.HeaderText = "Max. Dtotal"
        Me.COL_MAX_TOTAL.Name = "COL_MAX_TOTAL"
        Me.COL_MAX_TOTAL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_MAX_TOTAL.Width = 60
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGV_BASICS)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 52)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1187, 369)
        Me.GroupBox1.TabIndex = 63
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Define Associated Displacement Sets (with increasing severity)"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label17)
        Me.Panel3.Controls.Add(Me.TXT_Name)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1187, 52)
        Me.Panel3.TabIndex = 64
        '
        'FRM_BuildingDamageActionLimitProfile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1187, 450)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_BuildingDamageActionLimitProfile"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Displacement Limit Profile Set"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DGV_BASICS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Label17 As Windows.Forms.Label
    Friend WithEvents TXT_Name As Windows.Forms.TextBox
    Friend WithEvents DGV_BASICS As Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As Windows.Forms.GroupBox
    Friend WithEvents Panel3 As Windows.Forms.Panel
    Friend WithEvents COL_CATEGORY As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DESCR As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_COLOR As Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents COL_PERCENT_MIN As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_PercentMax As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_HasSettlement As Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_ValMinSettlement As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MaxSettlement As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_HasDistortion As Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_MinDistortion As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MaxDistortion As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_HasHorLimits As Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_DX_MIN As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DX_Max As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_HasTotalLimits As Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_Min_DTOTAL As Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MAX_TOTAL As Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
