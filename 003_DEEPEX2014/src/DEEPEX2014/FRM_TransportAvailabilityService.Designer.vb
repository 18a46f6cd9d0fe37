Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_TransportAvailabilityService
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGV_TransportAvailabilityService = New System.Windows.Forms.DataGridView()
        Me.TransportAv_Type = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TransportAv_Index = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TransportAv_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TransportAv_Longitude = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TransportAv_Latitude = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TransportAv_PeopleServed = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LAB_TOTAL = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV_TransportAvailabilityService, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.DGV_TransportAvailabilityService)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox1.Size = New System.Drawing.Size(732, 458)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'DGV_TransportAvailabilityService
        '
        Me.DGV_TransportAvailabilityService.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_TransportAvailabilityService.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.TransportAv_Type, Me.TransportAv_Index, Me.TransportAv_Name, Me.TransportAv_Longitude, Me.TransportAv_Latitude, Me.TransportAv_PeopleServed, Me.COL_X, Me.COL_y})
        Me.DGV_TransportAvailabilityService.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV_TransportAvailabilityService.Location = New System.Drawing.Point(2, 15)
        Me.DGV_TransportAvailabilityService.Margin = New System.Windows.Forms.Padding(2)
        Me.DGV_TransportAvailabilityService.Name = "DGV_TransportAvailabilityService"
        Me.DGV_TransportAvailabilityService.RowHeadersWidth = 82
        Me.DGV_TransportAvailabilityService.RowTemplate.Height = 33
        Me.DGV_TransportAvailabilityService.Size = New System.Drawing.Size(728, 397)
        Me.DGV_TransportAvailabilityService.TabIndex = 85
        '
        'TransportAv_Type
        '
        Me.TransportAv_Type.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.TransportAv_Type.HeaderText = "Type"
        Me.TransportAv_Type.Items.AddRange(New Object() {"Extruded Structure"})
        Me.TransportAv_Type.MinimumWidth = 10
        Me.TransportAv_Type.Name = "TransportAv_Type"
        '
        'TransportAv_Index
        '
        Me.TransportAv_Index.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.TransportAv_Index.HeaderText = "Index"
        Me.TransportAv_Index.MinimumWidth = 10
        Me.TransportAv_Index.Name = "TransportAv_Index"
        '
        'TransportAv_Name
        '
        Me.TransportAv_Name.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.TransportAv_Name.HeaderText = "Tag"
        Me.TransportAv_Name.MinimumWidth = 10
        Me.TransportAv_Name.Name = "TransportAv_Name"
        '
        'TransportAv_Longitude
        '
        Me.TransportAv_Longitude.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.TransportAv_Longitude.HeaderText = "Longitude"
        Me.TransportAv_Longitude.MinimumWidth = 10
        Me.TransportAv_Longitude.Name = "TransportAv_Longitude"
        '
        'TransportAv_Latitude
        '
        Me.TransportAv_Latitude.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.TransportAv_Latitude.HeaderText = "Latitude"
        Me.TransportAv_Latitude.MinimumWidth = 10
        Me.TransportAv_Latitude.Name = "TransportAv_Latitude"
        '
        'TransportAv_PeopleServed
        '
        Me.TransportAv_PeopleServed.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.TransportAv_PeopleServed.HeaderText = "People Served"
        Me.TransportAv_PeopleServed.MinimumWidth = 10
        Me.TransportAv_PeopleServed.Name = "TransportAv_PeopleServed"
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "x coord"
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_X.Width = 80
        '
        'COL_y
        '
        Me.COL_y.HeaderText = "y coord."
        Me.COL_y.Name = "COL_y"
        Me.COL_y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_y.Width = 80
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.LAB_TOTAL)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(2, 427)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(728, 29)
        Me.Panel1.TabIndex = 61
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "0d6a59b5-ff58-4ba7-985b-d8927ada10cd"
        Me.BTNOk.Location = New System.Drawing.Point(552, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(627, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "b32a0792-6da6-46fa-b8ca-3548d92e51b0"
        Me.BTNCancel.Location = New System.Drawing.Point(653, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(35, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 18)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "Total population"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_TOTAL
        '
        Me.LAB_TOTAL.AutoSize = True
        Me.LAB_TOTAL.BackColor = System.Drawing.Color.Transparent
        Me.LAB_TOTAL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LAB_TOTAL.Location = New System.Drawing.Point(181, 9)
        Me.LAB_TOTAL.Name = "LAB_TOTAL"
        Me.LAB_TOTAL.Size = New System.Drawing.Size(41, 15)
        Me.LAB_TOTAL.TabIndex = 47
        Me.LAB_TOTAL.Text = "Label2"
        '
        'FRM_TransportAvailabilityService
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(732, 458)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "FRM_TransportAvailabilityService"
        Me.ShowIcon = False
        Me.Text = "Transport Availability Service"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV_TransportAvailabilityService, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents DGV_TransportAvailabilityService As DataGridView
    Friend WithEvents TransportAv_Type As DataGridViewComboBoxColumn
    Friend WithEvents TransportAv_Index As DataGridViewTextBoxColumn
    Friend WithEvents TransportAv_Name As DataGridViewTextBoxColumn
    Friend WithEvents TransportAv_Longitude As DataGridViewTextBoxColumn
    Friend WithEvents TransportAv_Latitude As DataGridViewTextBoxColumn
    Friend WithEvents TransportAv_PeopleServed As DataGridViewTextBoxColumn
    Friend WithEvents COL_X As DataGridViewTextBoxColumn
    Friend WithEvents COL_y As DataGridViewTextBoxColumn
    Friend WithEvents LAB_TOTAL As Label
    Friend WithEvents Label1 As Label
End Class
End Namespace
