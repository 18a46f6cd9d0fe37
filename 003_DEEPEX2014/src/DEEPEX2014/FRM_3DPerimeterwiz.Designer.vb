Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_3DPerimeterWiz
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
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CHK_ReUseNodes = New System.Windows.Forms.CheckBox()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGR
        '
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X, Me.COL_Y, Me.COL_Z})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnKeystroke
        Me.DGR.Location = New System.Drawing.Point(0, 37)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(356, 304)
        Me.DGR.TabIndex = 0
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "X"
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Y
        '
        Me.COL_Y.HeaderText = "Y"
        Me.COL_Y.Name = "COL_Y"
        Me.COL_Y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Z
        '
        Me.COL_Z.HeaderText = "Elev."
        Me.COL_Z.Name = "COL_Z"
        Me.COL_Z.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(356, 37)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Specify the exact coordinates for the perimeter. The perimeter is later used to g" & _
    "enerate the wall and other coordnates."
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 358)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(356, 34)
        Me.Panel1.TabIndex = 2
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "bded39d7-a83c-4f26-a760-921741a00a3e"
        Me.BTNCancel.Location = New System.Drawing.Point(306, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 34)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "a15906f3-49bb-46b9-b91f-339cb4595815"
        Me.BTNOk.Location = New System.Drawing.Point(220, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 34)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(270, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(36, 34)
        Me.Panel2.TabIndex = 23
        '
        'CHK_ReUseNodes
        '
        Me.CHK_ReUseNodes.AutoSize = True
        Me.CHK_ReUseNodes.Checked = True
        Me.CHK_ReUseNodes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_ReUseNodes.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_ReUseNodes.Location = New System.Drawing.Point(0, 341)
        Me.CHK_ReUseNodes.Name = "CHK_ReUseNodes"
        Me.CHK_ReUseNodes.Size = New System.Drawing.Size(356, 17)
        Me.CHK_ReUseNodes.TabIndex = 3
        Me.CHK_ReUseNodes.Text = "Reset nodes"
        Me.CHK_ReUseNodes.UseVisualStyleBackColor = True
        '
        'FRM_3DPerimeterWiz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(356, 392)
        Me.Controls.Add(Me.DGR)
        Me.Controls.Add(Me.CHK_ReUseNodes)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3DPerimeterWiz"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "3D Perimeter Wizard"
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents COL_X As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents CHK_ReUseNodes As System.Windows.Forms.CheckBox
End Class
End Namespace
