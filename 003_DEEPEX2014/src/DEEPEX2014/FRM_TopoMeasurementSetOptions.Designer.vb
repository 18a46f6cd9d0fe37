Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TopoMeasurementSetOptions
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CBX_STYLE = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BTN_COLOR = New System.Windows.Forms.Button()
        Me.CHK_Exclude = New System.Windows.Forms.CheckBox()
        Me.CHK_HasLatLong = New System.Windows.Forms.CheckBox()
        Me.DGV_TYPES = New System.Windows.Forms.DataGridView()
        Me.COL_TYPES = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CHK_Alerts = New System.Windows.Forms.CheckedListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Long = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_LAT = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.PAN_LatLong = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_DATE = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Dy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Dz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Dxy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTN_ERRATIC_DELETE = New Elegant.Ui.Button()
        Me.BTN_ERRATIC_CORRECT = New Elegant.Ui.Button()
        Me.BTN_ERRATIC_IDENTIFY = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        CType(Me.DGV_TYPES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_LatLong.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 461)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1333, 31)
        Me.Panel1.TabIndex = 10
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "1c904f20-9b15-4e17-97d5-70bb3b254b77"
        Me.BTN_Ok.Location = New System.Drawing.Point(1176, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(1236, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "284bea26-e069-4bfc-9ae8-8aaf7ed27afd"
        Me.BTN_Cancel.Location = New System.Drawing.Point(1273, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(111, 2)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(339, 20)
        Me.TXT_Name.TabIndex = 25
        '
        'Label9
        '
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label9.Location = New System.Drawing.Point(7, 2)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(98, 19)
        Me.Label9.TabIndex = 24
        Me.Label9.Text = "Point Name"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_STYLE
        '
        Me.CBX_STYLE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_STYLE.FormattingEnabled = True
        Me.CBX_STYLE.Location = New System.Drawing.Point(222, 28)
        Me.CBX_STYLE.Name = "CBX_STYLE"
        Me.CBX_STYLE.Size = New System.Drawing.Size(228, 21)
        Me.CBX_STYLE.TabIndex = 28
        '
        'Label1
        '
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Location = New System.Drawing.Point(118, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 19)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Line Style"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_COLOR
        '
        Me.BTN_COLOR.Location = New System.Drawing.Point(222, 58)
        Me.BTN_COLOR.Name = "BTN_COLOR"
        Me.BTN_COLOR.Size = New System.Drawing.Size(227, 20)
        Me.BTN_COLOR.TabIndex = 30
        Me.BTN_COLOR.Text = "Color"
        Me.BTN_COLOR.UseVisualStyleBackColor = True
        '
        'CHK_Exclude
        '
        Me.CHK_Exclude.AutoSize = True
        Me.CHK_Exclude.Location = New System.Drawing.Point(115, 84)
        Me.CHK_Exclude.Name = "CHK_Exclude"
        Me.CHK_Exclude.Size = New System.Drawing.Size(117, 17)
        Me.CHK_Exclude.TabIndex = 31
        Me.CHK_Exclude.Text = "Exclude from report"
        Me.CHK_Exclude.UseVisualStyleBackColor = True
        '
        'CHK_HasLatLong
        '
        Me.CHK_HasLatLong.AutoSize = True
        Me.CHK_HasLatLong.Location = New System.Drawing.Point(115, 107)
        Me.CHK_HasLatLong.Name = "CHK_HasLatLong"
        Me.CHK_HasLatLong.Size = New System.Drawing.Size(178, 17)
        Me.CHK_HasLatLong.TabIndex = 32
        Me.CHK_HasLatLong.Text = "Defined Longtitude and Latitude"
        Me.CHK_HasLatLong.UseVisualStyleBackColor = True
        '
        'DGV_TYPES
        '
        Me.DGV_TYPES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_TYPES.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_TYPES})
        Me.DGV_TYPES.Location = New System.Drawing.Point(10, 220)
        Me.DGV_TYPES.Name = "DGV_TYPES"
        Me.DGV_TYPES.Size = New System.Drawing.Size(238, 199)
        Me.DGV_TYPES.TabIndex = 33
        '
        'COL_TYPES
        '
        Me.COL_TYPES.HeaderText = "Type"
        Me.COL_TYPES.Name = "COL_TYPES"
        Me.COL_TYPES.Width = 150
        '
        'Label2
        '
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Location = New System.Drawing.Point(12, 198)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(220, 19)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Associated types (building, surface, etc.)"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_Alerts
        '
        Me.CHK_Alerts.FormattingEnabled = True
        Me.CHK_Alerts.Location = New System.Drawing.Point(262, 220)
        Me.CHK_Alerts.Name = "CHK_Alerts"
        Me.CHK_Alerts.Size = New System.Drawing.Size(186, 199)
        Me.CHK_Alerts.TabIndex = 35
        '
        'Label3
        '
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Location = New System.Drawing.Point(264, 198)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(186, 19)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Applicable Alert Sets"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Long
        '
        Me.TXT_Long.Location = New System.Drawing.Point(113, 4)
        Me.TXT_Long.Name = "TXT_Long"
        Me.TXT_Long.Size = New System.Drawing.Size(150, 20)
        Me.TXT_Long.TabIndex = 38
        '
        'Label4
        '
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.Location = New System.Drawing.Point(9, 4)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(98, 19)
        Me.Label4.TabIndex = 37
        Me.Label4.Text = "Longitude"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_LAT
        '
        Me.TXT_LAT.Location = New System.Drawing.Point(113, 30)
        Me.TXT_LAT.Name = "TXT_LAT"
        Me.TXT_LAT.Size = New System.Drawing.Size(150, 20)
        Me.TXT_LAT.TabIndex = 40
        '
        'Label5
        '
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.Location = New System.Drawing.Point(9, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(98, 19)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Latitude"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_LatLong
        '
        Me.PAN_LatLong.Controls.Add(Me.TXT_LAT)
        Me.PAN_LatLong.Controls.Add(Me.Label5)
        Me.PAN_LatLong.Controls.Add(Me.TXT_Long)
        Me.PAN_LatLong.Controls.Add(Me.Label4)
        Me.PAN_LatLong.Location = New System.Drawing.Point(2, 126)
        Me.PAN_LatLong.Name = "PAN_LatLong"
        Me.PAN_LatLong.Size = New System.Drawing.Size(452, 60)
        Me.PAN_LatLong.TabIndex = 41
        Me.PAN_LatLong.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGV)
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(454, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(879, 461)
        Me.GroupBox1.TabIndex = 42
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Readings"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_DATE, Me.COL_X, Me.COL_y, Me.COL_Z, Me.COL_DX, Me.COL_Dy, Me.COL_Dz, Me.COL_Dxy})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(873, 405)
        Me.DGV.TabIndex = 1
        '
        'COL_DATE
        '
        Me.COL_DATE.HeaderText = "Date"
        Me.COL_DATE.Name = "COL_DATE"
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "x"
        Me.COL_X.Name = "COL_X"
        '
        'COL_y
        '
        Me.COL_y.HeaderText = "y"
        Me.COL_y.Name = "COL_y"
        '
        'COL_Z
        '
        Me.COL_Z.HeaderText = "z"
        Me.COL_Z.Name = "COL_Z"
        '
        'COL_DX
        '
        Me.COL_DX.HeaderText = "Dx"
        Me.COL_DX.Name = "COL_DX"
        Me.COL_DX.ReadOnly = True
        '
        'COL_Dy
        '
        Me.COL_Dy.HeaderText = "Dy"
        Me.COL_Dy.Name = "COL_Dy"
        Me.COL_Dy.ReadOnly = True
        '
        'COL_Dz
        '
        Me.COL_Dz.HeaderText = "Dz"
        Me.COL_Dz.Name = "COL_Dz"
        Me.COL_Dz.ReadOnly = True
        '
        'COL_Dxy
        '
        Me.COL_Dxy.HeaderText = "Dxy"
        Me.COL_Dxy.Name = "COL_Dxy"
        Me.COL_Dxy.ReadOnly = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BTN_ERRATIC_DELETE)
        Me.Panel4.Controls.Add(Me.BTN_ERRATIC_CORRECT)
        Me.Panel4.Controls.Add(Me.BTN_ERRATIC_IDENTIFY)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(3, 421)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(873, 37)
        Me.Panel4.TabIndex = 0
        '
        'BTN_ERRATIC_DELETE
        '
        Me.BTN_ERRATIC_DELETE.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ERRATIC_DELETE.Id = "4c0d1ffe-e274-438a-8434-e016d8a5f2c1"
        Me.BTN_ERRATIC_DELETE.Location = New System.Drawing.Point(244, 0)
        Me.BTN_ERRATIC_DELETE.Name = "BTN_ERRATIC_DELETE"
        Me.BTN_ERRATIC_DELETE.Size = New System.Drawing.Size(143, 37)
        Me.BTN_ERRATIC_DELETE.TabIndex = 7
        Me.BTN_ERRATIC_DELETE.Text = "Delete all erratic readings"
        Me.BTN_ERRATIC_DELETE.WordWrap = True
        '
        'BTN_ERRATIC_CORRECT
        '
        Me.BTN_ERRATIC_CORRECT.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ERRATIC_CORRECT.Id = "3cf9f379-7524-4a95-861f-f1c4564921d8"
        Me.BTN_ERRATIC_CORRECT.Location = New System.Drawing.Point(101, 0)
        Me.BTN_ERRATIC_CORRECT.Name = "BTN_ERRATIC_CORRECT"
        Me.BTN_ERRATIC_CORRECT.Size = New System.Drawing.Size(143, 37)
        Me.BTN_ERRATIC_CORRECT.TabIndex = 6
        Me.BTN_ERRATIC_CORRECT.Text = "Correct erratic readings by average interpolation"
        Me.BTN_ERRATIC_CORRECT.WordWrap = True
        '
        'BTN_ERRATIC_IDENTIFY
        '
        Me.BTN_ERRATIC_IDENTIFY.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ERRATIC_IDENTIFY.Id = "b5ee2f02-1992-44ae-be4c-3d9dfe73541b"
        Me.BTN_ERRATIC_IDENTIFY.Location = New System.Drawing.Point(0, 0)
        Me.BTN_ERRATIC_IDENTIFY.Name = "BTN_ERRATIC_IDENTIFY"
        Me.BTN_ERRATIC_IDENTIFY.Size = New System.Drawing.Size(101, 37)
        Me.BTN_ERRATIC_IDENTIFY.TabIndex = 5
        Me.BTN_ERRATIC_IDENTIFY.Text = "Identify potential erratic readings"
        Me.BTN_ERRATIC_IDENTIFY.WordWrap = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.PAN_LatLong)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.CHK_Alerts)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.DGV_TYPES)
        Me.Panel3.Controls.Add(Me.CHK_HasLatLong)
        Me.Panel3.Controls.Add(Me.CHK_Exclude)
        Me.Panel3.Controls.Add(Me.BTN_COLOR)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.CBX_STYLE)
        Me.Panel3.Controls.Add(Me.TXT_Name)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(454, 461)
        Me.Panel3.TabIndex = 43
        '
        'FRM_TopoMeasurementSetOptions
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1333, 492)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TopoMeasurementSetOptions"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Topo monitoring point options"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DGV_TYPES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_LatLong.ResumeLayout(False)
        Me.PAN_LatLong.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CBX_STYLE As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTN_COLOR As System.Windows.Forms.Button
    Friend WithEvents CHK_Exclude As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_HasLatLong As System.Windows.Forms.CheckBox
    Friend WithEvents DGV_TYPES As System.Windows.Forms.DataGridView
    Friend WithEvents COL_TYPES As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CHK_Alerts As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Long As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_LAT As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PAN_LatLong As System.Windows.Forms.Panel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents BTN_ERRATIC_DELETE As Elegant.Ui.Button
    Friend WithEvents BTN_ERRATIC_CORRECT As Elegant.Ui.Button
    Friend WithEvents BTN_ERRATIC_IDENTIFY As Elegant.Ui.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents COL_DATE As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Dy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Dz As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Dxy As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
End Namespace
