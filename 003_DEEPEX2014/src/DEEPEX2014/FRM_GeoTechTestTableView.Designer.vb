Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_GeoTechTestTableView
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTN_Add = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_PerformedBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DateStarted = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DateCompleted = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Depth = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Boring = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_SoilType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.BTN_AddTestNext = New Elegant.Ui.Button()
        Me.Panel3 = New Elegant.Ui.Panel()
        Me.TXT_D = New System.Windows.Forms.TextBox()
        Me.LAB_L = New Elegant.Ui.Label()
        Me.Label1 = New Elegant.Ui.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.BTN_AddTestNext)
        Me.Panel1.Controls.Add(Me.BTN_Add)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 360)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1100, 29)
        Me.Panel1.TabIndex = 51
        Me.Panel1.Text = "Panel1"
        '
        'BTN_Add
        '
        Me.BTN_Add.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_Add.Id = "3ac5390d-c35f-4089-8033-0703238fe0b6"
        Me.BTN_Add.Location = New System.Drawing.Point(0, 0)
        Me.BTN_Add.Name = "BTN_Add"
        Me.BTN_Add.Size = New System.Drawing.Size(75, 29)
        Me.BTN_Add.TabIndex = 46
        Me.BTN_Add.Text = "Add test"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "e59331cf-c600-49d5-9843-22a569fda9e8"
        Me.BTNOk.Location = New System.Drawing.Point(941, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(1016, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(9, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "78f77148-be95-4ae3-b8c8-e1a393d70b2e"
        Me.BTNCancel.Location = New System.Drawing.Point(1025, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_NAME, Me.COL_PerformedBy, Me.COL_DateStarted, Me.COL_DateCompleted, Me.COL_Depth, Me.COL_Boring, Me.COL_SoilType})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(0, 0)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(1100, 360)
        Me.DGV.TabIndex = 52
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "Test Name"
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_PerformedBy
        '
        Me.COL_PerformedBy.HeaderText = "By"
        Me.COL_PerformedBy.Name = "COL_PerformedBy"
        Me.COL_PerformedBy.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_DateStarted
        '
        Me.COL_DateStarted.HeaderText = "Date Started"
        Me.COL_DateStarted.Name = "COL_DateStarted"
        Me.COL_DateStarted.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_DateCompleted
        '
        Me.COL_DateCompleted.HeaderText = "Date Completed"
        Me.COL_DateCompleted.Name = "COL_DateCompleted"
        Me.COL_DateCompleted.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Depth
        '
        Me.COL_Depth.HeaderText = "Depth"
        Me.COL_Depth.Name = "COL_Depth"
        Me.COL_Depth.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Boring
        '
        Me.COL_Boring.HeaderText = "Boring"
        Me.COL_Boring.Name = "COL_Boring"
        Me.COL_Boring.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'COL_SoilType
        '
        Me.COL_SoilType.HeaderText = "Soil type"
        Me.COL_SoilType.Name = "COL_SoilType"
        Me.COL_SoilType.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        '
        'BTN_AddTestNext
        '
        Me.BTN_AddTestNext.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_AddTestNext.Id = "0ac9500f-0631-4414-8b92-088838521416"
        Me.BTN_AddTestNext.Location = New System.Drawing.Point(75, 0)
        Me.BTN_AddTestNext.Name = "BTN_AddTestNext"
        Me.BTN_AddTestNext.Size = New System.Drawing.Size(143, 29)
        Me.BTN_AddTestNext.TabIndex = 47
        Me.BTN_AddTestNext.Text = "Add test at next depth"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.LAB_L)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.TXT_D)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(218, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(216, 29)
        Me.Panel3.TabIndex = 48
        Me.Panel3.Text = "Panel3"
        '
        'TXT_D
        '
        Me.TXT_D.Location = New System.Drawing.Point(3, 3)
        Me.TXT_D.Name = "TXT_D"
        Me.TXT_D.Size = New System.Drawing.Size(61, 20)
        Me.TXT_D.TabIndex = 0
        '
        'LAB_L
        '
        Me.LAB_L.Location = New System.Drawing.Point(78, 6)
        Me.LAB_L.Name = "LAB_L"
        Me.LAB_L.Size = New System.Drawing.Size(44, 18)
        Me.LAB_L.TabIndex = 1
        Me.LAB_L.Text = "Label1"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(64, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(26, 16)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "+"
        '
        'FRM_GeoTechTestTableView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1100, 389)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FRM_GeoTechTestTableView"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Geotechnical test table"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents DGV As DataGridView
    Friend WithEvents COL_NAME As DataGridViewTextBoxColumn
    Friend WithEvents COL_PerformedBy As DataGridViewTextBoxColumn
    Friend WithEvents COL_DateStarted As DataGridViewTextBoxColumn
    Friend WithEvents COL_DateCompleted As DataGridViewTextBoxColumn
    Friend WithEvents COL_Depth As DataGridViewTextBoxColumn
    Friend WithEvents COL_Boring As DataGridViewComboBoxColumn
    Friend WithEvents COL_SoilType As DataGridViewComboBoxColumn
    Friend WithEvents BTN_Add As Elegant.Ui.Button
    Friend WithEvents Panel3 As Elegant.Ui.Panel
    Friend WithEvents LAB_L As Elegant.Ui.Label
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents TXT_D As TextBox
    Friend WithEvents BTN_AddTestNext As Elegant.Ui.Button
End Class
End Namespace
