Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_HydStrutCapEnvelope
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
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CHK_isALL = New System.Windows.Forms.CheckBox()
        Me.CHK_Use = New System.Windows.Forms.CheckBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_L = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_P = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 413)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(369, 29)
        Me.Panel1.TabIndex = 42
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "88d73587-4c1c-4f13-b19e-480bbaf59c83"
        Me.BTNCancel.Location = New System.Drawing.Point(283, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "7b030909-165e-4e0e-9eea-2349062e57d8"
        Me.BTNOk.Location = New System.Drawing.Point(198, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.CHK_isALL)
        Me.GroupBox1.Controls.Add(Me.CHK_Use)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(369, 87)
        Me.GroupBox1.TabIndex = 43
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. General"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(6, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(107, 16)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Name"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_isALL
        '
        Me.CHK_isALL.AutoSize = True
        Me.CHK_isALL.Location = New System.Drawing.Point(17, 56)
        Me.CHK_isALL.Name = "CHK_isALL"
        Me.CHK_isALL.Size = New System.Drawing.Size(301, 17)
        Me.CHK_isALL.TabIndex = 3
        Me.CHK_isALL.Text = "Capacity profile is allowable (safety factors already applied)"
        Me.CHK_isALL.UseVisualStyleBackColor = True
        '
        'CHK_Use
        '
        Me.CHK_Use.AutoSize = True
        Me.CHK_Use.Location = New System.Drawing.Point(17, 36)
        Me.CHK_Use.Name = "CHK_Use"
        Me.CHK_Use.Size = New System.Drawing.Size(199, 17)
        Me.CHK_Use.TabIndex = 2
        Me.CHK_Use.Text = "Use capacity profile when applicable"
        Me.CHK_Use.UseVisualStyleBackColor = True
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(119, 10)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(199, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_L, Me.COL_P})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(0, 87)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(369, 326)
        Me.DGV.TabIndex = 44
        '
        'COL_L
        '
        Me.COL_L.HeaderText = "Length"
        Me.COL_L.Name = "COL_L"
        Me.COL_L.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_P
        '
        Me.COL_P.HeaderText = "Axial Capacity P"
        Me.COL_P.Name = "COL_P"
        Me.COL_P.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'FRM_HydStrutCapEnvelope
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(369, 442)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_HydStrutCapEnvelope"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Defined Strut Capacity vs Length"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents CHK_isALL As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Use As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_L As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_P As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
