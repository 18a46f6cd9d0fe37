Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_HDPE_Materials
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
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNNew = New Elegant.Ui.Button()
        Me.BTNDelete = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.GRB = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DGV_E = New System.Windows.Forms.DataGridView()
        Me.COL_TT = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ET = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DGV_FY = New System.Windows.Forms.DataGridView()
        Me.COL_T = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Fb = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Ft = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Fv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_E = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_v = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_g = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LAB_G1 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox()
        Me.TXT_E24 = New System.Windows.Forms.TextBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.LAB_E = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGV_E, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGV_FY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNNew)
        Me.Panel1.Controls.Add(Me.BTNDelete)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 282)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(716, 30)
        Me.Panel1.TabIndex = 44
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "a480895e-4752-46fa-a502-214dc17af828"
        Me.BTNOk.Location = New System.Drawing.Point(552, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 30)
        Me.BTNOk.TabIndex = 39
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(627, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(14, 30)
        Me.Panel2.TabIndex = 43
        '
        'BTNNew
        '
        Me.BTNNew.Id = "00cce4f9-2d19-4d76-9697-c6cbf65cd629"
        Me.BTNNew.Location = New System.Drawing.Point(10, 2)
        Me.BTNNew.Name = "BTNNew"
        Me.BTNNew.Size = New System.Drawing.Size(75, 23)
        Me.BTNNew.TabIndex = 41
        Me.BTNNew.Text = "New"
        '
        'BTNDelete
        '
        Me.BTNDelete.Id = "5daa68ee-423a-4caa-81b0-4d5f318e42ad"
        Me.BTNDelete.Location = New System.Drawing.Point(90, 2)
        Me.BTNDelete.Name = "BTNDelete"
        Me.BTNDelete.Size = New System.Drawing.Size(75, 23)
        Me.BTNDelete.TabIndex = 42
        Me.BTNDelete.Text = "Delete"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "aa66bbc1-7d51-4639-b0b4-5337ae1ea9ac"
        Me.BTNCancel.Location = New System.Drawing.Point(641, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 30)
        Me.BTNCancel.TabIndex = 40
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LST)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(86, 282)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Materials"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(80, 263)
        Me.LST.TabIndex = 0
        '
        'GRB
        '
        Me.GRB.Controls.Add(Me.GroupBox3)
        Me.GRB.Controls.Add(Me.GroupBox2)
        Me.GRB.Controls.Add(Me.Label4)
        Me.GRB.Controls.Add(Me.TXT_v)
        Me.GRB.Controls.Add(Me.Label3)
        Me.GRB.Controls.Add(Me.TXT_g)
        Me.GRB.Controls.Add(Me.Label2)
        Me.GRB.Controls.Add(Me.LAB_G1)
        Me.GRB.Controls.Add(Me.Label1)
        Me.GRB.Controls.Add(Me.CBX_TYPE)
        Me.GRB.Controls.Add(Me.TXT_E24)
        Me.GRB.Controls.Add(Me.Label35)
        Me.GRB.Controls.Add(Me.LAB_E)
        Me.GRB.Controls.Add(Me.TXT_Name)
        Me.GRB.Controls.Add(Me.Label34)
        Me.GRB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB.Enabled = False
        Me.GRB.Location = New System.Drawing.Point(86, 0)
        Me.GRB.Name = "GRB"
        Me.GRB.Size = New System.Drawing.Size(630, 282)
        Me.GRB.TabIndex = 46
        Me.GRB.TabStop = False
        Me.GRB.Text = "Material Data"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DGV_E)
        Me.GroupBox3.Location = New System.Drawing.Point(236, 148)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(385, 131)
        Me.GroupBox3.TabIndex = 35
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Elasticity vs. Time"
        '
        'DGV_E
        '
        Me.DGV_E.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_E.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_TT, Me.COL_ET})
        Me.DGV_E.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_E.Location = New System.Drawing.Point(3, 16)
        Me.DGV_E.Name = "DGV_E"
        Me.DGV_E.Size = New System.Drawing.Size(379, 112)
        Me.DGV_E.TabIndex = 0
        '
        'COL_TT
        '
        Me.COL_TT.HeaderText = "Time"
        Me.COL_TT.Name = "COL_TT"
        Me.COL_TT.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_ET
        '
        Me.COL_ET.HeaderText = "E"
        Me.COL_ET.Name = "COL_ET"
        Me.COL_ET.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DGV_FY)
        Me.GroupBox2.Location = New System.Drawing.Point(233, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(391, 131)
        Me.GroupBox2.TabIndex = 34
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Strength vs. Temperature"
        '
        'DGV_FY
        '
        Me.DGV_FY.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_FY.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_T, Me.COL_Fb, Me.COL_Ft, Me.COL_Fv, Me.COL_E})
        Me.DGV_FY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_FY.Location = New System.Drawing.Point(3, 16)
        Me.DGV_FY.Name = "DGV_FY"
        Me.DGV_FY.Size = New System.Drawing.Size(385, 112)
        Me.DGV_FY.TabIndex = 0
        '
        'COL_T
        '
        Me.COL_T.HeaderText = "Temp."
        Me.COL_T.Name = "COL_T"
        Me.COL_T.Width = 60
        '
        'COL_Fb
        '
        Me.COL_Fb.HeaderText = "Fb"
        Me.COL_Fb.Name = "COL_Fb"
        Me.COL_Fb.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Fb.Width = 60
        '
        'COL_Ft
        '
        Me.COL_Ft.HeaderText = "Ft"
        Me.COL_Ft.Name = "COL_Ft"
        Me.COL_Ft.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Ft.Width = 60
        '
        'COL_Fv
        '
        Me.COL_Fv.HeaderText = "Fv"
        Me.COL_Fv.Name = "COL_Fv"
        Me.COL_Fv.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Fv.Width = 60
        '
        'COL_E
        '
        Me.COL_E.HeaderText = "E"
        Me.COL_E.Name = "COL_E"
        Me.COL_E.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_E.Width = 60
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(152, 127)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "(long term)"
        '
        'TXT_v
        '
        Me.TXT_v.Location = New System.Drawing.Point(71, 123)
        Me.TXT_v.Name = "TXT_v"
        Me.TXT_v.Size = New System.Drawing.Size(75, 20)
        Me.TXT_v.TabIndex = 31
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 126)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(67, 14)
        Me.Label3.TabIndex = 32
        Me.Label3.Text = "Poisson v"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_g
        '
        Me.TXT_g.Location = New System.Drawing.Point(71, 97)
        Me.TXT_g.Name = "TXT_g"
        Me.TXT_g.Size = New System.Drawing.Size(75, 20)
        Me.TXT_g.TabIndex = 28
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 100)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 14)
        Me.Label2.TabIndex = 29
        Me.Label2.Text = "density g"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_G1
        '
        Me.LAB_G1.AutoSize = True
        Me.LAB_G1.Location = New System.Drawing.Point(151, 100)
        Me.LAB_G1.Name = "LAB_G1"
        Me.LAB_G1.Size = New System.Drawing.Size(52, 13)
        Me.LAB_G1.TabIndex = 30
        Me.LAB_G1.Text = "LAB_FC4"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(13, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(57, 14)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "Type"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = True
        Me.CBX_TYPE.Items.AddRange(New Object() {"MDPE", "HDPE"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(71, 45)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(138, 21)
        Me.CBX_TYPE.TabIndex = 26
        '
        'TXT_E24
        '
        Me.TXT_E24.Location = New System.Drawing.Point(71, 71)
        Me.TXT_E24.Name = "TXT_E24"
        Me.TXT_E24.Size = New System.Drawing.Size(75, 20)
        Me.TXT_E24.TabIndex = 23
        '
        'Label35
        '
        Me.Label35.Location = New System.Drawing.Point(3, 74)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(67, 14)
        Me.Label35.TabIndex = 24
        Me.Label35.Text = "E (24hrs)"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_E
        '
        Me.LAB_E.AutoSize = True
        Me.LAB_E.Location = New System.Drawing.Point(151, 74)
        Me.LAB_E.Name = "LAB_E"
        Me.LAB_E.Size = New System.Drawing.Size(52, 13)
        Me.LAB_E.TabIndex = 25
        Me.LAB_E.Text = "LAB_FC4"
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(71, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(121, 20)
        Me.TXT_Name.TabIndex = 21
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(13, 21)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(57, 14)
        Me.Label34.TabIndex = 22
        Me.Label34.Text = "Name"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_HDPE_Materials
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(716, 312)
        Me.Controls.Add(Me.GRB)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_HDPE_Materials"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "HDPE Materials"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB.ResumeLayout(False)
        Me.GRB.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DGV_E, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGV_FY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNNew As Elegant.Ui.Button
    Friend WithEvents BTNDelete As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents TXT_E24 As System.Windows.Forms.TextBox
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents LAB_E As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_g As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LAB_G1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_v As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_E As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV_FY As System.Windows.Forms.DataGridView
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents COL_TT As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_ET As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_T As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Fb As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Ft As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Fv As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_E As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
End Class
End Namespace
