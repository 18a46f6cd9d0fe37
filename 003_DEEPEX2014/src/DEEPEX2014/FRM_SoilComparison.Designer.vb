Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_SoilComparison
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.dgvSoilComparison = New System.Windows.Forms.DataGridView()
        Me.PanelOk = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TXT_minKa = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TXT_MinSh = New System.Windows.Forms.TextBox()
        Me.LAB_S5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.dgvSoilComparison, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelOk.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.dgvSoilComparison)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1140, 450)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "v1= Initail set, v2= Changed set"
        '
        'dgvSoilComparison
        '
        Me.dgvSoilComparison.AllowUserToAddRows = False
        Me.dgvSoilComparison.AllowUserToDeleteRows = False
        Me.dgvSoilComparison.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSoilComparison.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSoilComparison.Location = New System.Drawing.Point(3, 16)
        Me.dgvSoilComparison.Name = "dgvSoilComparison"
        Me.dgvSoilComparison.Size = New System.Drawing.Size(1134, 431)
        Me.dgvSoilComparison.TabIndex = 0
        '
        'PanelOk
        '
        Me.PanelOk.Controls.Add(Me.BTNOk)
        Me.PanelOk.Controls.Add(Me.GroupBox6)
        Me.PanelOk.Controls.Add(Me.Panel7)
        Me.PanelOk.Controls.Add(Me.BTNCancel)
        Me.PanelOk.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelOk.Location = New System.Drawing.Point(0, 417)
        Me.PanelOk.Name = "PanelOk"
        Me.PanelOk.Size = New System.Drawing.Size(1140, 33)
        Me.PanelOk.TabIndex = 73
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "118ca3ad-ae28-4a7f-a6e2-f088ee7fc7fa"
        Me.BTNOk.Location = New System.Drawing.Point(956, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 33)
        Me.BTNOk.TabIndex = 67
        Me.BTNOk.Text = "OK"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.TXT_minKa)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.TXT_MinSh)
        Me.GroupBox6.Controls.Add(Me.LAB_S5)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Location = New System.Drawing.Point(22, 47)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(364, 40)
        Me.GroupBox6.TabIndex = 75
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "7. Minimum Pressures for clays (Conventional Calcs)"
        Me.GroupBox6.Visible = False
        '
        'TXT_minKa
        '
        Me.TXT_minKa.Enabled = False
        Me.TXT_minKa.Location = New System.Drawing.Point(196, 14)
        Me.TXT_minKa.Name = "TXT_minKa"
        Me.TXT_minKa.Size = New System.Drawing.Size(40, 20)
        Me.TXT_minKa.TabIndex = 29
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label15.Location = New System.Drawing.Point(5, 14)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(52, 16)
        Me.Label15.TabIndex = 25
        Me.Label15.Text = "Min sh'"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_MinSh
        '
        Me.TXT_MinSh.Enabled = False
        Me.TXT_MinSh.Location = New System.Drawing.Point(58, 14)
        Me.TXT_MinSh.Name = "TXT_MinSh"
        Me.TXT_MinSh.Size = New System.Drawing.Size(40, 20)
        Me.TXT_MinSh.TabIndex = 26
        '
        'LAB_S5
        '
        Me.LAB_S5.Location = New System.Drawing.Point(96, 11)
        Me.LAB_S5.Name = "LAB_S5"
        Me.LAB_S5.Size = New System.Drawing.Size(37, 24)
        Me.LAB_S5.TabIndex = 27
        Me.LAB_S5.Text = "ksf"
        Me.LAB_S5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(161, Byte))
        Me.Label2.Location = New System.Drawing.Point(139, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 16)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "Min Ka"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel7
        '
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel7.Location = New System.Drawing.Point(1031, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(34, 33)
        Me.Panel7.TabIndex = 69
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "ee9c3bbe-be7f-4397-a2df-05fcd32b54f5"
        Me.BTNCancel.Location = New System.Drawing.Point(1065, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 33)
        Me.BTNCancel.TabIndex = 68
        Me.BTNCancel.Text = "Cancel"
        '
        'FRM_SoilComparison
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1140, 450)
        Me.Controls.Add(Me.PanelOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.MinimizeBox = False
        Me.Name = "FRM_SoilComparison"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Compare soil properties"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.dgvSoilComparison, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelOk.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents dgvSoilComparison As DataGridView
    Friend WithEvents PanelOk As Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents TXT_minKa As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents TXT_MinSh As TextBox
    Friend WithEvents LAB_S5 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Panel7 As Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
End Class
End Namespace
