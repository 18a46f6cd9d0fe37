Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SoilZone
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.PAN_FE = New System.Windows.Forms.Panel()
        Me.PAN_MESH2 = New System.Windows.Forms.Panel()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Mesh = New System.Windows.Forms.TextBox()
        Me.CHK_CustomMesh = New System.Windows.Forms.CheckBox()
        Me.BTN_COORD = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GRB_PROP = New System.Windows.Forms.GroupBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_STAGE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_LAYER = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_OCR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        Me.PAN_FE.SuspendLayout()
        Me.PAN_MESH2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_PROP.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PAN_FE)
        Me.Panel1.Controls.Add(Me.BTN_COORD)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 317)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 42)
        Me.Panel1.TabIndex = 49
        Me.Panel1.Text = "Panel1"
        '
        'PAN_FE
        '
        Me.PAN_FE.Controls.Add(Me.PAN_MESH2)
        Me.PAN_FE.Controls.Add(Me.CHK_CustomMesh)
        Me.PAN_FE.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_FE.Location = New System.Drawing.Point(134, 0)
        Me.PAN_FE.Name = "PAN_FE"
        Me.PAN_FE.Size = New System.Drawing.Size(163, 42)
        Me.PAN_FE.TabIndex = 47
        '
        'PAN_MESH2
        '
        Me.PAN_MESH2.Controls.Add(Me.LAB_L1)
        Me.PAN_MESH2.Controls.Add(Me.TXT_Mesh)
        Me.PAN_MESH2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_MESH2.Location = New System.Drawing.Point(0, 19)
        Me.PAN_MESH2.Name = "PAN_MESH2"
        Me.PAN_MESH2.Size = New System.Drawing.Size(163, 23)
        Me.PAN_MESH2.TabIndex = 1
        Me.PAN_MESH2.Visible = False
        '
        'LAB_L1
        '
        Me.LAB_L1.Dock = System.Windows.Forms.DockStyle.Left
        Me.LAB_L1.Location = New System.Drawing.Point(82, 0)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 23)
        Me.LAB_L1.TabIndex = 1
        Me.LAB_L1.Text = "Label1"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Mesh
        '
        Me.TXT_Mesh.Dock = System.Windows.Forms.DockStyle.Left
        Me.TXT_Mesh.Location = New System.Drawing.Point(0, 0)
        Me.TXT_Mesh.Name = "TXT_Mesh"
        Me.TXT_Mesh.Size = New System.Drawing.Size(82, 20)
        Me.TXT_Mesh.TabIndex = 0
        '
        'CHK_CustomMesh
        '
        Me.CHK_CustomMesh.AutoSize = True
        Me.CHK_CustomMesh.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_CustomMesh.Location = New System.Drawing.Point(0, 0)
        Me.CHK_CustomMesh.Name = "CHK_CustomMesh"
        Me.CHK_CustomMesh.Size = New System.Drawing.Size(163, 17)
        Me.CHK_CustomMesh.TabIndex = 0
        Me.CHK_CustomMesh.Text = "Define mesh density"
        Me.CHK_CustomMesh.UseVisualStyleBackColor = True
        '
        'BTN_COORD
        '
        Me.BTN_COORD.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_COORD.Id = "1b2a3e29-1eb4-4c4a-b97a-abbb51772b88"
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
        Me.BTNOk.Id = "43921632-4c7f-4984-a8ac-18434bcf86e2"
        Me.BTNOk.Location = New System.Drawing.Point(321, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 42)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(376, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(17, 42)
        Me.Panel2.TabIndex = 45
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "51b1718d-ddb9-4fff-9aad-31917ad9dc0e"
        Me.BTNCancel.Location = New System.Drawing.Point(393, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 42)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(464, 41)
        Me.GroupBox1.TabIndex = 50
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(458, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'GRB_PROP
        '
        Me.GRB_PROP.Controls.Add(Me.Panel3)
        Me.GRB_PROP.Controls.Add(Me.DGV)
        Me.GRB_PROP.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_PROP.Location = New System.Drawing.Point(0, 41)
        Me.GRB_PROP.Name = "GRB_PROP"
        Me.GRB_PROP.Size = New System.Drawing.Size(463, 276)
        Me.GRB_PROP.TabIndex = 51
        Me.GRB_PROP.TabStop = False
        Me.GRB_PROP.Text = "2. Layer Properties at Stages"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_ADD)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(3, 239)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(457, 34)
        Me.Panel3.TabIndex = 1
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ADD.Id = "0085ced9-9e93-42eb-9d76-b49482d00777"
        Me.BTN_ADD.Location = New System.Drawing.Point(0, 0)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(131, 34)
        Me.BTN_ADD.TabIndex = 44
        Me.BTN_ADD.Text = "Add new layer change"
        Me.BTN_ADD.WordWrap = True
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_STAGE, Me.COL_LAYER, Me.COL_OCR})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(457, 207)
        Me.DGV.TabIndex = 0
        '
        'COL_STAGE
        '
        Me.COL_STAGE.HeaderText = "Stage"
        Me.COL_STAGE.Name = "COL_STAGE"
        Me.COL_STAGE.Width = 200
        '
        'COL_LAYER
        '
        Me.COL_LAYER.HeaderText = "Soil Type"
        Me.COL_LAYER.Name = "COL_LAYER"
        '
        'COL_OCR
        '
        Me.COL_OCR.HeaderText = "OCR"
        Me.COL_OCR.Name = "COL_OCR"
        Me.COL_OCR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'FRM_SoilZone
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(464, 359)
        Me.Controls.Add(Me.GRB_PROP)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SoilZone"
        Me.Text = "Soil zone properties"
        Me.Panel1.ResumeLayout(False)
        Me.PAN_FE.ResumeLayout(False)
        Me.PAN_FE.PerformLayout()
        Me.PAN_MESH2.ResumeLayout(False)
        Me.PAN_MESH2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GRB_PROP.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents GRB_PROP As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTN_ADD As Elegant.Ui.Button
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_STAGE As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_LAYER As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_OCR As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_COORD As Elegant.Ui.Button
    Friend WithEvents PAN_FE As System.Windows.Forms.Panel
    Friend WithEvents PAN_MESH2 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Mesh As System.Windows.Forms.TextBox
    Friend WithEvents CHK_CustomMesh As System.Windows.Forms.CheckBox
End Class
End Namespace
