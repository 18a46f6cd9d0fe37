Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_InclinoViewEdit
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.COL_INCL = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DY = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_REVERSE = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGV)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(639, 419)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Inclinometers"
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_INCL, Me.COL_X, Me.COL_DY, Me.COL_REVERSE})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 52)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(633, 364)
        Me.DGV.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(633, 36)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Once you load a SiteMaster project you can select which inclinometers to include " &
    "for each design section. This way you can see the inclinometer displacements in " &
    "the 2D view."
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "00f0b52d-bb7f-4bdc-9f71-ae9f97db74a5"
        Me.BTN_Cancel.Location = New System.Drawing.Point(579, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "dc9ffa25-7bfb-47f0-b3d0-e59ec8839b5d"
        Me.BTN_Ok.Location = New System.Drawing.Point(482, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 419)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(639, 31)
        Me.Panel1.TabIndex = 6
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(542, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'COL_INCL
        '
        Me.COL_INCL.HeaderText = "Inclinometer"
        Me.COL_INCL.Name = "COL_INCL"
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "Local x"
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_DY
        '
        Me.COL_DY.HeaderText = "Elev. offset"
        Me.COL_DY.Name = "COL_DY"
        Me.COL_DY.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_REVERSE
        '
        Me.COL_REVERSE.FalseValue = "0"
        Me.COL_REVERSE.HeaderText = "Reverse View"
        Me.COL_REVERSE.IndeterminateValue = "-1"
        Me.COL_REVERSE.Name = "COL_REVERSE"
        Me.COL_REVERSE.TrueValue = "1"
        '
        'FRM_InclinoViewEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(639, 450)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_InclinoViewEdit"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Assign Inclinometers to Design Section"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents COL_INCL As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DY As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_REVERSE As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
End Namespace
