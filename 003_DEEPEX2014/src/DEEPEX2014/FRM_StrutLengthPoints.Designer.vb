Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_StrutLengthPoints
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
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_POS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_FixityMode = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ID, Me.COL_POS, Me.COL_FixityMode})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(0, 0)
        Me.DGV.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.DGV.Name = "DGV"
        Me.DGV.RowTemplate.Height = 28
        Me.DGV.Size = New System.Drawing.Size(495, 338)
        Me.DGV.TabIndex = 0
        '
        'COL_ID
        '
        Me.COL_ID.HeaderText = "ID"
        Me.COL_ID.Name = "COL_ID"
        Me.COL_ID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_POS
        '
        Me.COL_POS.HeaderText = "Position from start"
        Me.COL_POS.Name = "COL_POS"
        Me.COL_POS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_FixityMode
        '
        Me.COL_FixityMode.HeaderText = "Fixity mode"
        Me.COL_FixityMode.Items.AddRange(New Object() {"Free or not defined", "Braced vertical", "Braced horizontal", "Braced all directions"})
        Me.COL_FixityMode.Name = "COL_FixityMode"
        Me.COL_FixityMode.Width = 150
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 338)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(495, 44)
        Me.Panel1.TabIndex = 1
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "977ed0c8-2691-4694-864d-7f45d9f83e81"
        Me.BTNCancel.Location = New System.Drawing.Point(432, 8)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 23)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "938ec944-3058-4e1b-91f6-fbfd78bc6e8e"
        Me.BTNOk.Location = New System.Drawing.Point(363, 8)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 23)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'FRM_StrutLengthPoints
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(495, 382)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MinimizeBox = False
        Me.Name = "FRM_StrutLengthPoints"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Bracing and other points along strut"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DGV As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents COL_ID As DataGridViewTextBoxColumn
    Friend WithEvents COL_POS As DataGridViewTextBoxColumn
    Friend WithEvents COL_FixityMode As DataGridViewComboBoxColumn
End Class
End Namespace
