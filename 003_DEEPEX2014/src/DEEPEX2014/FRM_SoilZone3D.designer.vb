Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_SoilZone3D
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
        Me.COL_OCR = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PAN_FE = New System.Windows.Forms.Panel()
        Me.PAN_MESH2 = New System.Windows.Forms.Panel()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Mesh = New System.Windows.Forms.TextBox()
        Me.CHK_CustomMesh = New System.Windows.Forms.CheckBox()
        Me.COL_STAGE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_LAYER = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTN_COORD = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GRB_PROP = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GRB_PER = New System.Windows.Forms.GroupBox()
        Me.CBX_PER = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TXT_Zbot = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.TXT_Ztop = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PAN_FE.SuspendLayout()
        Me.PAN_MESH2.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GRB_PROP.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRB_PER.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'COL_OCR
        '
        Me.COL_OCR.HeaderText = "OCR"
        Me.COL_OCR.Name = "COL_OCR"
        Me.COL_OCR.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'PAN_FE
        '
        Me.PAN_FE.Controls.Add(Me.PAN_MESH2)
        Me.PAN_FE.Controls.Add(Me.CHK_CustomMesh)
        Me.PAN_FE.Dock = System.Windows.Forms.DockStyle.Left
        Me.PAN_FE.Location = New System.Drawing.Point(0, 0)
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
        'COL_STAGE
        '
        Me.COL_STAGE.HeaderText = "Stage"
        Me.COL_STAGE.Name = "COL_STAGE"
        Me.COL_STAGE.Width = 200
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_STAGE, Me.COL_LAYER, Me.COL_OCR})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(457, 308)
        Me.DGV.TabIndex = 0
        '
        'COL_LAYER
        '
        Me.COL_LAYER.HeaderText = "Soil Type"
        Me.COL_LAYER.Name = "COL_LAYER"
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ADD.Id = "ca04d41e-2188-4869-a217-3120d7fea844"
        Me.BTN_ADD.Location = New System.Drawing.Point(0, 0)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(131, 34)
        Me.BTN_ADD.TabIndex = 44
        Me.BTN_ADD.Text = "Add new layer change"
        Me.BTN_ADD.WordWrap = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_ADD)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(3, 290)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(457, 34)
        Me.Panel3.TabIndex = 1
        '
        'BTN_COORD
        '
        Me.BTN_COORD.Dock = System.Windows.Forms.DockStyle.Top
        Me.BTN_COORD.Id = "93319869-9e62-4a13-bf0f-b15761602831"
        Me.BTN_COORD.Location = New System.Drawing.Point(3, 115)
        Me.BTN_COORD.Name = "BTN_COORD"
        Me.BTN_COORD.Size = New System.Drawing.Size(261, 42)
        Me.BTN_COORD.TabIndex = 46
        Me.BTN_COORD.Text = "Edit zone points (Coordinates)"
        Me.BTN_COORD.WordWrap = True
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "53d42ee7-2be5-4d51-9d10-3b5783801537"
        Me.BTNOk.Location = New System.Drawing.Point(587, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 42)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(642, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(17, 42)
        Me.Panel2.TabIndex = 45
        '
        'GRB_PROP
        '
        Me.GRB_PROP.Controls.Add(Me.Panel3)
        Me.GRB_PROP.Controls.Add(Me.DGV)
        Me.GRB_PROP.Dock = System.Windows.Forms.DockStyle.Left
        Me.GRB_PROP.Location = New System.Drawing.Point(0, 41)
        Me.GRB_PROP.Name = "GRB_PROP"
        Me.GRB_PROP.Size = New System.Drawing.Size(463, 327)
        Me.GRB_PROP.TabIndex = 54
        Me.GRB_PROP.TabStop = False
        Me.GRB_PROP.Text = "2. Layer Properties at Stages"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(724, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "bd49016a-7fd8-4e23-be88-979887c36e45"
        Me.BTNCancel.Location = New System.Drawing.Point(659, 0)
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
        Me.GroupBox1.Size = New System.Drawing.Size(730, 41)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Name"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.PAN_FE)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 368)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(730, 42)
        Me.Panel1.TabIndex = 52
        Me.Panel1.Text = "Panel1"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GRB_PER)
        Me.GroupBox2.Controls.Add(Me.BTN_COORD)
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.CBX_TYPE)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(463, 41)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(267, 327)
        Me.GroupBox2.TabIndex = 55
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "3. Coordinate Options"
        '
        'GRB_PER
        '
        Me.GRB_PER.Controls.Add(Me.CBX_PER)
        Me.GRB_PER.Controls.Add(Me.Label2)
        Me.GRB_PER.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_PER.Location = New System.Drawing.Point(3, 157)
        Me.GRB_PER.Name = "GRB_PER"
        Me.GRB_PER.Size = New System.Drawing.Size(261, 73)
        Me.GRB_PER.TabIndex = 50
        Me.GRB_PER.TabStop = False
        Me.GRB_PER.Text = "Project perimeter"
        Me.GRB_PER.Visible = False
        '
        'CBX_PER
        '
        Me.CBX_PER.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_PER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PER.FormattingEnabled = True
        Me.CBX_PER.Items.AddRange(New Object() {"Not defined"})
        Me.CBX_PER.Location = New System.Drawing.Point(3, 29)
        Me.CBX_PER.Name = "CBX_PER"
        Me.CBX_PER.Size = New System.Drawing.Size(255, 21)
        Me.CBX_PER.TabIndex = 49
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(3, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(255, 13)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "Select project 3d perimeter"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TXT_Zbot)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.LAB_L3)
        Me.GroupBox3.Controls.Add(Me.TXT_Ztop)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.LAB_L2)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 50)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(261, 65)
        Me.GroupBox3.TabIndex = 49
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Elevations"
        '
        'TXT_Zbot
        '
        Me.TXT_Zbot.BackColor = System.Drawing.Color.White
        Me.TXT_Zbot.Location = New System.Drawing.Point(121, 39)
        Me.TXT_Zbot.Name = "TXT_Zbot"
        Me.TXT_Zbot.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Zbot.TabIndex = 27
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(6, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 20)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "Bottom Elevation"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(198, 41)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L3.TabIndex = 29
        Me.LAB_L3.Text = "% Lfix"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TXT_Ztop
        '
        Me.TXT_Ztop.BackColor = System.Drawing.Color.White
        Me.TXT_Ztop.Location = New System.Drawing.Point(121, 14)
        Me.TXT_Ztop.Name = "TXT_Ztop"
        Me.TXT_Ztop.Size = New System.Drawing.Size(72, 20)
        Me.TXT_Ztop.TabIndex = 24
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(6, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(112, 20)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Top Elevation"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(198, 16)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(50, 17)
        Me.LAB_L2.TabIndex = 26
        Me.LAB_L2.Text = "% Lfix"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = True
        Me.CBX_TYPE.Items.AddRange(New Object() {"User defined points", "Use 3D perimeter from project"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(3, 29)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(261, 21)
        Me.CBX_TYPE.TabIndex = 47
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(261, 13)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Select how coordinates are defined"
        '
        'FRM_SoilZone3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(730, 410)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GRB_PROP)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SoilZone3D"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Soil zone 3D"
        Me.PAN_FE.ResumeLayout(False)
        Me.PAN_FE.PerformLayout()
        Me.PAN_MESH2.ResumeLayout(False)
        Me.PAN_MESH2.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.GRB_PROP.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GRB_PER.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents COL_OCR As DataGridViewTextBoxColumn
    Friend WithEvents PAN_FE As Panel
    Friend WithEvents PAN_MESH2 As Panel
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents TXT_Mesh As TextBox
    Friend WithEvents CHK_CustomMesh As CheckBox
    Friend WithEvents COL_STAGE As DataGridViewComboBoxColumn
    Friend WithEvents DGV As DataGridView
    Friend WithEvents COL_LAYER As DataGridViewComboBoxColumn
    Friend WithEvents BTN_ADD As Elegant.Ui.Button
    Friend WithEvents Panel3 As Panel
    Friend WithEvents BTN_COORD As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents GRB_PROP As GroupBox
    Friend WithEvents TXT_Name As TextBox
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GRB_PER As GroupBox
    Friend WithEvents CBX_PER As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents CBX_TYPE As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TXT_Zbot As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents LAB_L3 As Label
    Friend WithEvents TXT_Ztop As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents LAB_L2 As Label
End Class
End Namespace
