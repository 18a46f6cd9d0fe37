Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_PointList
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.DGR_L = New System.Windows.Forms.DataGridView
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.COL_Z = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.BTN_Insert_L = New Elegant.Ui.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TXT_MoveDown = New Elegant.Ui.TextBox
        Me.BTN_Move = New Elegant.Ui.Button
        Me.TXT_MoveUp = New Elegant.Ui.TextBox
        Me.BTN_MoveUp = New Elegant.Ui.Button
        Me.Panel1 = New Elegant.Ui.Panel
        Me.BTNOk = New Elegant.Ui.Button
        Me.Panel2 = New Elegant.Ui.Panel
        Me.BTNCancel = New Elegant.Ui.Button
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGR_L, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGR_L)
        Me.GroupBox1.Controls.Add(Me.BTN_Insert_L)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(228, 428)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Coordinates"
        '
        'DGR_L
        '
        Me.DGR_L.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.DGR_L.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_L.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X, Me.COL_Z})
        Me.DGR_L.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_L.Location = New System.Drawing.Point(3, 16)
        Me.DGR_L.Name = "DGR_L"
        Me.DGR_L.RowHeadersWidth = 60
        Me.DGR_L.Size = New System.Drawing.Size(222, 386)
        Me.DGR_L.TabIndex = 0
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "X"
        Me.COL_X.MinimumWidth = 30
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_X.Width = 60
        '
        'COL_Z
        '
        Me.COL_Z.HeaderText = "Z"
        Me.COL_Z.MinimumWidth = 30
        Me.COL_Z.Name = "COL_Z"
        Me.COL_Z.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Z.Width = 60
        '
        'BTN_Insert_L
        '
        Me.BTN_Insert_L.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Insert_L.Id = "03d33754-cacd-4d2e-b773-0b7e873983c9"
        Me.BTN_Insert_L.Location = New System.Drawing.Point(3, 402)
        Me.BTN_Insert_L.Name = "BTN_Insert_L"
        Me.BTN_Insert_L.Size = New System.Drawing.Size(222, 23)
        Me.BTN_Insert_L.TabIndex = 2
        Me.BTN_Insert_L.Text = "Insert new point"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_MoveDown)
        Me.GroupBox2.Controls.Add(Me.BTN_Move)
        Me.GroupBox2.Controls.Add(Me.TXT_MoveUp)
        Me.GroupBox2.Controls.Add(Me.BTN_MoveUp)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Right
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(228, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(200, 428)
        Me.GroupBox2.TabIndex = 53
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Move elevations for all points"
        '
        'TXT_MoveDown
        '
        Me.TXT_MoveDown.Id = "74b18568-b2d0-4498-994b-898b3ba5142b"
        Me.TXT_MoveDown.Location = New System.Drawing.Point(116, 66)
        Me.TXT_MoveDown.Name = "TXT_MoveDown"
        Me.TXT_MoveDown.Size = New System.Drawing.Size(74, 21)
        Me.TXT_MoveDown.TabIndex = 3
        Me.TXT_MoveDown.Text = "1"
        '
        'BTN_Move
        '
        Me.BTN_Move.Id = "c4d9e877-41d4-4341-91cd-dac120122a81"
        Me.BTN_Move.Location = New System.Drawing.Point(9, 60)
        Me.BTN_Move.Name = "BTN_Move"
        Me.BTN_Move.Size = New System.Drawing.Size(97, 33)
        Me.BTN_Move.TabIndex = 2
        Me.BTN_Move.Text = "Move down"
        '
        'TXT_MoveUp
        '
        Me.TXT_MoveUp.Id = "b9a440f8-948a-464c-b7c8-281ca011abb3"
        Me.TXT_MoveUp.Location = New System.Drawing.Point(116, 20)
        Me.TXT_MoveUp.Name = "TXT_MoveUp"
        Me.TXT_MoveUp.Size = New System.Drawing.Size(74, 21)
        Me.TXT_MoveUp.TabIndex = 1
        Me.TXT_MoveUp.Text = "1"
        '
        'BTN_MoveUp
        '
        Me.BTN_MoveUp.Id = "3aaafbdf-ece5-4b85-9a89-eac6dae0248f"
        Me.BTN_MoveUp.Location = New System.Drawing.Point(9, 14)
        Me.BTN_MoveUp.Name = "BTN_MoveUp"
        Me.BTN_MoveUp.Size = New System.Drawing.Size(97, 33)
        Me.BTN_MoveUp.TabIndex = 0
        Me.BTN_MoveUp.Text = "Move up"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 428)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(428, 22)
        Me.Panel1.TabIndex = 54
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "259b94db-2336-4ee6-aecc-96d4f5ce9678"
        Me.BTNOk.Location = New System.Drawing.Point(255, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 22)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(330, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(23, 22)
        Me.Panel2.TabIndex = 41
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "22695bc4-18f4-4266-9d6c-91ce6631666c"
        Me.BTNCancel.Location = New System.Drawing.Point(353, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 22)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'FRM_PointList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(428, 450)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_PointList"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Edit Point List"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGR_L, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGR_L As System.Windows.Forms.DataGridView
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_Insert_L As Elegant.Ui.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_MoveDown As Elegant.Ui.TextBox
    Friend WithEvents BTN_Move As Elegant.Ui.Button
    Friend WithEvents TXT_MoveUp As Elegant.Ui.TextBox
    Friend WithEvents BTN_MoveUp As Elegant.Ui.Button
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button

End Class
End Namespace
