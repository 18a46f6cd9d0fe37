Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_GeoTechTest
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
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GRB_NAME = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Performed = New System.Windows.Forms.TextBox()
        Me.DateCompleted = New Elegant.Ui.DateTimePicker()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Depth = New System.Windows.Forms.TextBox()
        Me.CBX_Boring = New System.Windows.Forms.ComboBox()
        Me.CBX_SOIL_TYPES = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_Parameter = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_DES = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_UNITS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_VAL = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PAN_ALL = New System.Windows.Forms.Panel()
        Me.GroupBox9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GRB_NAME.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_ALL.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Panel2)
        Me.GroupBox9.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox9.Controls.Add(Me.RBTN_New1)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(130, 508)
        Me.GroupBox9.TabIndex = 49
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Tests"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LST)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(124, 425)
        Me.Panel2.TabIndex = 6
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.Location = New System.Drawing.Point(0, 0)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(124, 425)
        Me.LST.TabIndex = 0
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "4504396b-c286-4a60-a647-e9f7c9936422"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 441)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(124, 32)
        Me.RBTN_Delete1.TabIndex = 5
        Me.RBTN_Delete1.Text = "Delete Selected Test"
        Me.RBTN_Delete1.WordWrap = True
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "55decb25-f79b-46c3-9f07-8c0610d5052b"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 473)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(124, 32)
        Me.RBTN_New1.TabIndex = 4
        Me.RBTN_New1.Text = "Add New Test"
        Me.RBTN_New1.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 508)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(764, 29)
        Me.Panel1.TabIndex = 50
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "24112043-d4b3-457d-80e5-76189088346d"
        Me.BTNCancel.Location = New System.Drawing.Point(666, 2)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "8f88fb6d-ce66-4316-bbc6-39d562bb0acf"
        Me.BTNOk.Location = New System.Drawing.Point(580, 2)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GRB_NAME
        '
        Me.GRB_NAME.Controls.Add(Me.Label1)
        Me.GRB_NAME.Controls.Add(Me.TXT_Performed)
        Me.GRB_NAME.Controls.Add(Me.DateCompleted)
        Me.GRB_NAME.Controls.Add(Me.TXT_Name)
        Me.GRB_NAME.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_NAME.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_NAME.Location = New System.Drawing.Point(0, 0)
        Me.GRB_NAME.Name = "GRB_NAME"
        Me.GRB_NAME.Size = New System.Drawing.Size(634, 87)
        Me.GRB_NAME.TabIndex = 51
        Me.GRB_NAME.TabStop = False
        Me.GRB_NAME.Text = "1. Test Name and Dates"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(300, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 20)
        Me.Label1.TabIndex = 51
        Me.Label1.Text = "Test performed by (initials)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Performed
        '
        Me.TXT_Performed.Location = New System.Drawing.Point(450, 61)
        Me.TXT_Performed.Name = "TXT_Performed"
        Me.TXT_Performed.Size = New System.Drawing.Size(100, 20)
        Me.TXT_Performed.TabIndex = 2
        '
        'DateCompleted
        '
        Me.DateCompleted.Id = "974545f4-557b-4fc1-be11-755f4ddbf306"
        Me.DateCompleted.Location = New System.Drawing.Point(373, 23)
        Me.DateCompleted.Name = "DateCompleted"
        Me.DateCompleted.Size = New System.Drawing.Size(238, 21)
        Me.DateCompleted.TabIndex = 1
        Me.DateCompleted.TextEditorWidth = 219
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(6, 24)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(252, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.LAB_L1)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.TXT_Depth)
        Me.GroupBox5.Controls.Add(Me.CBX_Boring)
        Me.GroupBox5.Controls.Add(Me.CBX_SOIL_TYPES)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(0, 87)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(634, 42)
        Me.GroupBox5.TabIndex = 52
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Applicable Boring and Soil Type"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(553, 18)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 51
        Me.LAB_L1.Text = "Label1"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(373, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 20)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "Depth"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Depth
        '
        Me.TXT_Depth.Location = New System.Drawing.Point(452, 16)
        Me.TXT_Depth.Name = "TXT_Depth"
        Me.TXT_Depth.Size = New System.Drawing.Size(96, 20)
        Me.TXT_Depth.TabIndex = 5
        '
        'CBX_Boring
        '
        Me.CBX_Boring.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Boring.FormattingEnabled = True
        Me.CBX_Boring.Location = New System.Drawing.Point(6, 15)
        Me.CBX_Boring.Name = "CBX_Boring"
        Me.CBX_Boring.Size = New System.Drawing.Size(189, 21)
        Me.CBX_Boring.TabIndex = 4
        '
        'CBX_SOIL_TYPES
        '
        Me.CBX_SOIL_TYPES.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SOIL_TYPES.FormattingEnabled = True
        Me.CBX_SOIL_TYPES.Location = New System.Drawing.Point(210, 15)
        Me.CBX_SOIL_TYPES.Name = "CBX_SOIL_TYPES"
        Me.CBX_SOIL_TYPES.Size = New System.Drawing.Size(148, 21)
        Me.CBX_SOIL_TYPES.TabIndex = 3
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGV)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 129)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(634, 379)
        Me.GroupBox1.TabIndex = 53
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "2. Test Data"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_Parameter, Me.COL_DES, Me.COL_UNITS, Me.COL_VAL})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.RowHeadersVisible = False
        Me.DGV.Size = New System.Drawing.Size(628, 360)
        Me.DGV.TabIndex = 0
        '
        'COL_Parameter
        '
        Me.COL_Parameter.HeaderText = "Parameter"
        Me.COL_Parameter.Name = "COL_Parameter"
        Me.COL_Parameter.ReadOnly = True
        Me.COL_Parameter.Width = 140
        '
        'COL_DES
        '
        Me.COL_DES.HeaderText = "Description"
        Me.COL_DES.Name = "COL_DES"
        Me.COL_DES.ReadOnly = True
        '
        'COL_UNITS
        '
        Me.COL_UNITS.HeaderText = "Units"
        Me.COL_UNITS.Name = "COL_UNITS"
        Me.COL_UNITS.ReadOnly = True
        Me.COL_UNITS.Width = 60
        '
        'COL_VAL
        '
        Me.COL_VAL.HeaderText = "Value"
        Me.COL_VAL.Name = "COL_VAL"
        Me.COL_VAL.Width = 60
        '
        'PAN_ALL
        '
        Me.PAN_ALL.Controls.Add(Me.GroupBox1)
        Me.PAN_ALL.Controls.Add(Me.GroupBox5)
        Me.PAN_ALL.Controls.Add(Me.GRB_NAME)
        Me.PAN_ALL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PAN_ALL.Enabled = False
        Me.PAN_ALL.Location = New System.Drawing.Point(130, 0)
        Me.PAN_ALL.Name = "PAN_ALL"
        Me.PAN_ALL.Size = New System.Drawing.Size(634, 508)
        Me.PAN_ALL.TabIndex = 54
        '
        'FRM_GeoTechTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(764, 537)
        Me.Controls.Add(Me.PAN_ALL)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_GeoTechTest"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Geotechnical Test Data"
        Me.GroupBox9.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GRB_NAME.ResumeLayout(False)
        Me.GRB_NAME.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_ALL.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GRB_NAME As System.Windows.Forms.GroupBox
    Friend WithEvents DateCompleted As Elegant.Ui.DateTimePicker
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Boring As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_SOIL_TYPES As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_Parameter As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_DES As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_UNITS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_VAL As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents PAN_ALL As System.Windows.Forms.Panel
    Friend WithEvents TXT_Depth As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Performed As System.Windows.Forms.TextBox
End Class
End Namespace
