Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_MeshZone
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
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.PAN_MESH2 = New System.Windows.Forms.Panel()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Mesh = New System.Windows.Forms.TextBox()
        Me.BTN_COORD = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PAN_MESH2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(345, 41)
        Me.GroupBox1.TabIndex = 51
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(339, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_COORD)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 71)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(345, 42)
        Me.Panel1.TabIndex = 52
        Me.Panel1.Text = "Panel1"
        '
        'PAN_MESH2
        '
        Me.PAN_MESH2.Controls.Add(Me.Label1)
        Me.PAN_MESH2.Controls.Add(Me.LAB_L1)
        Me.PAN_MESH2.Controls.Add(Me.TXT_Mesh)
        Me.PAN_MESH2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PAN_MESH2.Location = New System.Drawing.Point(0, 41)
        Me.PAN_MESH2.Name = "PAN_MESH2"
        Me.PAN_MESH2.Size = New System.Drawing.Size(345, 23)
        Me.PAN_MESH2.TabIndex = 1
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(189, 1)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 23)
        Me.LAB_L1.TabIndex = 1
        Me.LAB_L1.Text = "Label1"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Mesh
        '
        Me.TXT_Mesh.Location = New System.Drawing.Point(107, 1)
        Me.TXT_Mesh.Name = "TXT_Mesh"
        Me.TXT_Mesh.Size = New System.Drawing.Size(82, 20)
        Me.TXT_Mesh.TabIndex = 0
        '
        'BTN_COORD
        '
        Me.BTN_COORD.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_COORD.Id = "96347901-9f7d-407a-aa44-4d91f60cb3e1"
        Me.BTN_COORD.Location = New System.Drawing.Point(0, 0)
        Me.BTN_COORD.Name = "BTN_COORD"
        Me.BTN_COORD.Size = New System.Drawing.Size(134, 42)
        Me.BTN_COORD.TabIndex = 46
        Me.BTN_COORD.Text = "Edit zone points (Coordinates)"
        Me.BTN_COORD.WordWrap = True
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "4077c4fa-99b1-4520-8eb2-faa543f2b45c"
        Me.BTNOk.Location = New System.Drawing.Point(202, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 42)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(257, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(17, 42)
        Me.Panel2.TabIndex = 45
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "419c9327-cfe4-4337-b1d0-b6654e73f16d"
        Me.BTNCancel.Location = New System.Drawing.Point(274, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 42)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, -1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(89, 23)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Mesh size"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_MeshZone
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(345, 113)
        Me.Controls.Add(Me.PAN_MESH2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_MeshZone"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Finite Element Mesh Refinement Zone"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.PAN_MESH2.ResumeLayout(False)
        Me.PAN_MESH2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTN_COORD As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents PAN_MESH2 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Mesh As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
