Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_WarningLevels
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
        Me.components = New System.ComponentModel.Container()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.CHK_ShowWarnings = New Elegant.Ui.CheckBox()
        Me.Button1 = New Elegant.Ui.Button()
        Me.COL_MaxDX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_MaxDxDay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Desc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_COLOR = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_MaxDX, Me.COL_MaxDxDay, Me.COL_Desc, Me.COL_COLOR})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(0, 0)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(544, 231)
        Me.DGV.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BTN_Cancel)
        Me.Panel2.Controls.Add(Me.BTN_Ok)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 258)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(544, 33)
        Me.Panel2.TabIndex = 57
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Id = "4a87bb2a-5be6-4bf3-a725-b7cf970e3f0f"
        Me.BTN_Cancel.Location = New System.Drawing.Point(477, 4)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 22)
        Me.BTN_Cancel.TabIndex = 1
        Me.BTN_Cancel.Text = "Cancel"
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Id = "1b142c00-1dee-468c-8c82-ddcff8e1c18e"
        Me.BTN_Ok.Location = New System.Drawing.Point(395, 4)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 22)
        Me.BTN_Ok.TabIndex = 0
        Me.BTN_Ok.Text = "OK"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_ShowWarnings)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 231)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(544, 27)
        Me.Panel1.TabIndex = 58
        '
        'CHK_ShowWarnings
        '
        Me.CHK_ShowWarnings.Id = "9ce8f295-8fb3-4a31-ac6a-19b2f47dbf49"
        Me.CHK_ShowWarnings.Location = New System.Drawing.Point(149, 4)
        Me.CHK_ShowWarnings.Name = "CHK_ShowWarnings"
        Me.CHK_ShowWarnings.Size = New System.Drawing.Size(246, 18)
        Me.CHK_ShowWarnings.TabIndex = 2
        Me.CHK_ShowWarnings.Text = "Show warning levels in graphs"
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Button1.Id = "9abd9db2-879e-4da5-98ee-118a3832a0a5"
        Me.Button1.Location = New System.Drawing.Point(0, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(130, 27)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Add new warning level"
        '
        'COL_MaxDX
        '
        Me.COL_MaxDX.HeaderText = "Permitted displacement"
        Me.COL_MaxDX.Name = "COL_MaxDX"
        Me.COL_MaxDX.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_MaxDxDay
        '
        Me.COL_MaxDxDay.HeaderText = "Displacement rate"
        Me.COL_MaxDxDay.Name = "COL_MaxDxDay"
        Me.COL_MaxDxDay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Desc
        '
        Me.COL_Desc.HeaderText = "Description"
        Me.COL_Desc.Name = "COL_Desc"
        Me.COL_Desc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Desc.Width = 200
        '
        'COL_COLOR
        '
        Me.COL_COLOR.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.COL_COLOR.HeaderText = "Color"
        Me.COL_COLOR.Name = "COL_COLOR"
        Me.COL_COLOR.ReadOnly = True
        Me.COL_COLOR.Text = "Edit"
        Me.COL_COLOR.ToolTipText = "Edit the color for the warning line in graphs"
        '
        'ColorDialog1
        '
        Me.ColorDialog1.Color = System.Drawing.Color.Red
        Me.ColorDialog1.FullOpen = True
        '
        'FRM_WarningLevels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(544, 291)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_WarningLevels"
        Me.ShowIcon = False
        Me.Text = "Warning levels"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CHK_ShowWarnings As Elegant.Ui.CheckBox
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents COL_MaxDX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_MaxDxDay As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Desc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_COLOR As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
End Class
End Namespace
