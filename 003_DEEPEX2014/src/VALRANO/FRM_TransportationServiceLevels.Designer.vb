Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TransportationServiceLevels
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
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DGV_SourcePoints = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.RouteSource_Name = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RouteSource_AccessMode = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.RouteSource_TimeLimitMin = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RouteSource_PeopleServed = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.RouteSource__NumberOfAccessPoints = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_AnnualBenefit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_TotalBenefit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_COLOR = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGV_SourcePoints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox1.Size = New System.Drawing.Size(776, 450)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DGV_SourcePoints)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(2, 15)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.GroupBox2.Size = New System.Drawing.Size(772, 371)
        Me.GroupBox2.TabIndex = 78
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Access Data"
        '
        'DGV_SourcePoints
        '
        Me.DGV_SourcePoints.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_SourcePoints.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.RouteSource_Name, Me.RouteSource_AccessMode, Me.RouteSource_TimeLimitMin, Me.RouteSource_PeopleServed, Me.RouteSource__NumberOfAccessPoints, Me.COL_AnnualBenefit, Me.COL_TotalBenefit, Me.COL_COLOR})
        Me.DGV_SourcePoints.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_SourcePoints.Location = New System.Drawing.Point(2, 15)
        Me.DGV_SourcePoints.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.DGV_SourcePoints.Name = "DGV_SourcePoints"
        Me.DGV_SourcePoints.RowHeadersWidth = 82
        Me.DGV_SourcePoints.RowTemplate.Height = 33
        Me.DGV_SourcePoints.Size = New System.Drawing.Size(768, 354)
        Me.DGV_SourcePoints.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(2, 419)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(772, 29)
        Me.Panel1.TabIndex = 61
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "2e8b9ce5-5129-45e3-a118-fe525b414c67"
        Me.BTNOk.Location = New System.Drawing.Point(596, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(671, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "86399718-bed9-499b-a8a8-c51dceff0101"
        Me.BTNCancel.Location = New System.Drawing.Point(697, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'RouteSource_Name
        '
        Me.RouteSource_Name.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.RouteSource_Name.HeaderText = "Name"
        Me.RouteSource_Name.MinimumWidth = 10
        Me.RouteSource_Name.Name = "RouteSource_Name"
        Me.RouteSource_Name.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'RouteSource_AccessMode
        '
        Me.RouteSource_AccessMode.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.RouteSource_AccessMode.HeaderText = "Access Mode"
        Me.RouteSource_AccessMode.Items.AddRange(New Object() {"Walking", "Car", "Bus"})
        Me.RouteSource_AccessMode.MinimumWidth = 10
        Me.RouteSource_AccessMode.Name = "RouteSource_AccessMode"
        '
        'RouteSource_TimeLimitMin
        '
        Me.RouteSource_TimeLimitMin.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.RouteSource_TimeLimitMin.HeaderText = "Time Limit Min"
        Me.RouteSource_TimeLimitMin.MinimumWidth = 10
        Me.RouteSource_TimeLimitMin.Name = "RouteSource_TimeLimitMin"
        Me.RouteSource_TimeLimitMin.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'RouteSource_PeopleServed
        '
        Me.RouteSource_PeopleServed.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.RouteSource_PeopleServed.HeaderText = "People Served"
        Me.RouteSource_PeopleServed.MinimumWidth = 10
        Me.RouteSource_PeopleServed.Name = "RouteSource_PeopleServed"
        Me.RouteSource_PeopleServed.ReadOnly = True
        Me.RouteSource_PeopleServed.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'RouteSource__NumberOfAccessPoints
        '
        Me.RouteSource__NumberOfAccessPoints.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.RouteSource__NumberOfAccessPoints.HeaderText = "Number Of Access Points"
        Me.RouteSource__NumberOfAccessPoints.MinimumWidth = 10
        Me.RouteSource__NumberOfAccessPoints.Name = "RouteSource__NumberOfAccessPoints"
        Me.RouteSource__NumberOfAccessPoints.ReadOnly = True
        Me.RouteSource__NumberOfAccessPoints.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_AnnualBenefit
        '
        Me.COL_AnnualBenefit.HeaderText = "Annual Per Capita Cost Benefit"
        Me.COL_AnnualBenefit.Name = "COL_AnnualBenefit"
        '
        'COL_TotalBenefit
        '
        Me.COL_TotalBenefit.HeaderText = "Total annual cost benefit"
        Me.COL_TotalBenefit.Name = "COL_TotalBenefit"
        Me.COL_TotalBenefit.ReadOnly = True
        Me.COL_TotalBenefit.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_COLOR
        '
        Me.COL_COLOR.HeaderText = "Color"
        Me.COL_COLOR.Name = "COL_COLOR"
        Me.COL_COLOR.Text = "Edit"
        '
        'FRM_TransportationServiceLevels
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(776, 450)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "FRM_TransportationServiceLevels"
        Me.ShowIcon = False
        Me.Text = "Transportation Service Levels"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGV_SourcePoints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents DGV_SourcePoints As DataGridView
    Friend WithEvents RouteSource_Name As DataGridViewTextBoxColumn
    Friend WithEvents RouteSource_AccessMode As DataGridViewComboBoxColumn
    Friend WithEvents RouteSource_TimeLimitMin As DataGridViewTextBoxColumn
    Friend WithEvents RouteSource_PeopleServed As DataGridViewTextBoxColumn
    Friend WithEvents RouteSource__NumberOfAccessPoints As DataGridViewTextBoxColumn
    Friend WithEvents COL_AnnualBenefit As DataGridViewTextBoxColumn
    Friend WithEvents COL_TotalBenefit As DataGridViewTextBoxColumn
    Friend WithEvents COL_COLOR As DataGridViewButtonColumn
End Class
End Namespace
