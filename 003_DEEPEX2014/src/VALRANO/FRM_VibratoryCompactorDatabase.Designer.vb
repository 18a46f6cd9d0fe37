Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_VibratoryCompactorDatabase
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
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTN_IMPORT_WEIGHT = New Elegant.Ui.Button()
        Me.BTN_ImportHigh = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_ImportLow = New Elegant.Ui.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.Panel1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_ImportLow)
        Me.Panel1.Controls.Add(Me.BTN_ImportHigh)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTN_IMPORT_WEIGHT)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 335)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(544, 62)
        Me.Panel1.TabIndex = 5
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "319b81a9-2599-41aa-8f2e-2b4a744d8319"
        Me.BTNCancel.Location = New System.Drawing.Point(473, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 62)
        Me.BTNCancel.TabIndex = 62
        Me.BTNCancel.Text = "Cancel"
        '
        'BTN_IMPORT_WEIGHT
        '
        Me.BTN_IMPORT_WEIGHT.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_IMPORT_WEIGHT.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_IMPORT_WEIGHT.Id = "c95bf04b-876f-4c7e-a712-b7776db05a6a"
        Me.BTN_IMPORT_WEIGHT.Location = New System.Drawing.Point(0, 0)
        Me.BTN_IMPORT_WEIGHT.Name = "BTN_IMPORT_WEIGHT"
        Me.BTN_IMPORT_WEIGHT.Size = New System.Drawing.Size(116, 62)
        Me.BTN_IMPORT_WEIGHT.TabIndex = 61
        Me.BTN_IMPORT_WEIGHT.Text = "Import Selected Equipment using weight"
        Me.BTN_IMPORT_WEIGHT.WordWrap = True
        '
        'BTN_ImportHigh
        '
        Me.BTN_ImportHigh.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_ImportHigh.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_ImportHigh.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_ImportHigh.Id = "e6fa0b75-4559-45f7-a281-6772b08e6f80"
        Me.BTN_ImportHigh.Location = New System.Drawing.Point(314, 0)
        Me.BTN_ImportHigh.Name = "BTN_ImportHigh"
        Me.BTN_ImportHigh.Size = New System.Drawing.Size(138, 62)
        Me.BTN_ImportHigh.TabIndex = 63
        Me.BTN_ImportHigh.Text = "Import Selected Equipment using High Centrifugal force (recommended)"
        Me.BTN_ImportHigh.WordWrap = True
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(452, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(21, 62)
        Me.Panel2.TabIndex = 64
        '
        'BTN_ImportLow
        '
        Me.BTN_ImportLow.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTN_ImportLow.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ImportLow.Id = "25141872-6e32-4efd-a95c-db52ec3444f3"
        Me.BTN_ImportLow.Location = New System.Drawing.Point(116, 0)
        Me.BTN_ImportLow.Name = "BTN_ImportLow"
        Me.BTN_ImportLow.Size = New System.Drawing.Size(116, 62)
        Me.BTN_ImportLow.TabIndex = 65
        Me.BTN_ImportLow.Text = "Import Selected Equipment using Low Centrifugal force"
        Me.BTN_ImportLow.WordWrap = True
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(0, 0)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(544, 335)
        Me.DGV.TabIndex = 6
        '
        'FRM_VibratoryCompactorDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(544, 397)
        Me.Controls.Add(Me.DGV)
        Me.Controls.Add(Me.Panel1)
        Me.MinimizeBox = False
        Me.Name = "FRM_VibratoryCompactorDatabase"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Vibratory Compactor Database"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_ImportLow As Elegant.Ui.Button
    Friend WithEvents BTN_ImportHigh As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTN_IMPORT_WEIGHT As Elegant.Ui.Button
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
End Class
End Namespace
