Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_BuildingDamageCostProfiles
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
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.BTN_AddNew = New Elegant.Ui.Button()
        Me.BTN_Delete = New Elegant.Ui.Button()
        Me.GRB_DATA = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_CAT_MIN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_CAT_MAX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_STRAIN_MIN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_STRAIN_MAX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_COST_AVE_MIN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_COST_AVE_MAX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_COST_95_MIN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_COST_95_MAX = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTN_Athens = New Elegant.Ui.Button()
        Me.BTN_Paris = New Elegant.Ui.Button()
        Me.BTN_NYC = New Elegant.Ui.Button()
        Me.BTN_Burland = New Elegant.Ui.Button()
        Me.BTN_AddNewCat = New Elegant.Ui.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TXT_UnitArea = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Currency = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_COST = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_DATA.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 421)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1053, 29)
        Me.Panel1.TabIndex = 60
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "2d215632-5041-4862-8596-8fa391e85c3a"
        Me.BTNOk.Location = New System.Drawing.Point(877, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(952, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "7dcb6c68-e1db-4f51-9152-bff3cd9560f3"
        Me.BTNCancel.Location = New System.Drawing.Point(978, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LST)
        Me.GroupBox1.Controls.Add(Me.BTN_AddNew)
        Me.GroupBox1.Controls.Add(Me.BTN_Delete)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(141, 421)
        Me.GroupBox1.TabIndex = 61
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Profiles"
        '
        'LST
        '
        Me.LST.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 16)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(135, 344)
        Me.LST.TabIndex = 0
        '
        'BTN_AddNew
        '
        Me.BTN_AddNew.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_AddNew.Id = "0e997091-c6e5-4f1a-9f96-062a4aca7cda"
        Me.BTN_AddNew.Location = New System.Drawing.Point(3, 360)
        Me.BTN_AddNew.Name = "BTN_AddNew"
        Me.BTN_AddNew.Size = New System.Drawing.Size(135, 29)
        Me.BTN_AddNew.TabIndex = 44
        Me.BTN_AddNew.Text = "Add new profile"
        '
        'BTN_Delete
        '
        Me.BTN_Delete.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Delete.Id = "26bc012f-d978-41b4-a6e0-ca7417e5bae0"
        Me.BTN_Delete.Location = New System.Drawing.Point(3, 389)
        Me.BTN_Delete.Name = "BTN_Delete"
        Me.BTN_Delete.Size = New System.Drawing.Size(135, 29)
        Me.BTN_Delete.TabIndex = 45
        Me.BTN_Delete.Text = "Delete selected profile"
        '
        'GRB_DATA
        '
        Me.GRB_DATA.Controls.Add(Me.GroupBox3)
        Me.GRB_DATA.Controls.Add(Me.GroupBox2)
        Me.GRB_DATA.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_DATA.Enabled = False
        Me.GRB_DATA.Location = New System.Drawing.Point(141, 0)
        Me.GRB_DATA.Name = "GRB_DATA"
        Me.GRB_DATA.Size = New System.Drawing.Size(912, 421)
        Me.GRB_DATA.TabIndex = 62
        Me.GRB_DATA.TabStop = False
        Me.GRB_DATA.Text = "Building Damage Cost Profile"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.DGV)
        Me.GroupBox3.Controls.Add(Me.Panel3)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(3, 115)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(906, 303)
        Me.GroupBox3.TabIndex = 76
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "2. Categories"
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_CAT_MIN, Me.COL_CAT_MAX, Me.COL_STRAIN_MIN, Me.COL_STRAIN_MAX, Me.COL_COST_AVE_MIN, Me.COL_COST_AVE_MAX, Me.COL_COST_95_MIN, Me.COL_COST_95_MAX})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(900, 242)
        Me.DGV.TabIndex = 1
        '
        'COL_CAT_MIN
        '
        Me.COL_CAT_MIN.HeaderText = "Min. Category"
        Me.COL_CAT_MIN.Name = "COL_CAT_MIN"
        Me.COL_CAT_MIN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_CAT_MAX
        '
        Me.COL_CAT_MAX.HeaderText = "Max. Category"
        Me.COL_CAT_MAX.Name = "COL_CAT_MAX"
        Me.COL_CAT_MAX.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_STRAIN_MIN
        '
        Me.COL_STRAIN_MIN.HeaderText = "Min Tensile Strain"
        Me.COL_STRAIN_MIN.Name = "COL_STRAIN_MIN"
        Me.COL_STRAIN_MIN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_STRAIN_MAX
        '
        Me.COL_STRAIN_MAX.HeaderText = "Max. Tensile Strain"
        Me.COL_STRAIN_MAX.Name = "COL_STRAIN_MAX"
        Me.COL_STRAIN_MAX.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_COST_AVE_MIN
        '
        Me.COL_COST_AVE_MIN.HeaderText = "Average Damage cost factor at min strain"
        Me.COL_COST_AVE_MIN.Name = "COL_COST_AVE_MIN"
        Me.COL_COST_AVE_MIN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_COST_AVE_MAX
        '
        Me.COL_COST_AVE_MAX.HeaderText = "Average Damage cost factor at max strain"
        Me.COL_COST_AVE_MAX.Name = "COL_COST_AVE_MAX"
        Me.COL_COST_AVE_MAX.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_COST_95_MIN
        '
        Me.COL_COST_95_MIN.HeaderText = "95% Damage cost factor at min strain level"
        Me.COL_COST_95_MIN.Name = "COL_COST_95_MIN"
        Me.COL_COST_95_MIN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_COST_95_MAX
        '
        Me.COL_COST_95_MAX.HeaderText = "95% Damage Cost Factor at max strain level"
        Me.COL_COST_95_MAX.Name = "COL_COST_95_MAX"
        Me.COL_COST_95_MAX.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTN_Athens)
        Me.Panel3.Controls.Add(Me.BTN_Paris)
        Me.Panel3.Controls.Add(Me.BTN_NYC)
        Me.Panel3.Controls.Add(Me.BTN_Burland)
        Me.Panel3.Controls.Add(Me.BTN_AddNewCat)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(3, 258)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(900, 42)
        Me.Panel3.TabIndex = 0
        '
        'BTN_Athens
        '
        Me.BTN_Athens.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Athens.Id = "cd79f279-053b-40a1-94b9-768474406286"
        Me.BTN_Athens.Location = New System.Drawing.Point(518, 0)
        Me.BTN_Athens.Name = "BTN_Athens"
        Me.BTN_Athens.Size = New System.Drawing.Size(98, 42)
        Me.BTN_Athens.TabIndex = 47
        Me.BTN_Athens.Text = "Set Athens Suggestions"
        Me.BTN_Athens.WordWrap = True
        '
        'BTN_Paris
        '
        Me.BTN_Paris.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Paris.Id = "db28a1c3-3115-4d18-9b1e-a006d8dd6727"
        Me.BTN_Paris.Location = New System.Drawing.Point(616, 0)
        Me.BTN_Paris.Name = "BTN_Paris"
        Me.BTN_Paris.Size = New System.Drawing.Size(92, 42)
        Me.BTN_Paris.TabIndex = 46
        Me.BTN_Paris.Text = "Set Paris Suggestions"
        Me.BTN_Paris.WordWrap = True
        '
        'BTN_NYC
        '
        Me.BTN_NYC.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_NYC.Id = "639e12d1-bd25-413b-843d-4367540575ab"
        Me.BTN_NYC.Location = New System.Drawing.Point(708, 0)
        Me.BTN_NYC.Name = "BTN_NYC"
        Me.BTN_NYC.Size = New System.Drawing.Size(95, 42)
        Me.BTN_NYC.TabIndex = 45
        Me.BTN_NYC.Text = "Set NYC suggestions"
        Me.BTN_NYC.WordWrap = True
        '
        'BTN_Burland
        '
        Me.BTN_Burland.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Burland.Id = "6c53e69a-1128-4f8e-9e0a-9d308421fa64"
        Me.BTN_Burland.Location = New System.Drawing.Point(803, 0)
        Me.BTN_Burland.Name = "BTN_Burland"
        Me.BTN_Burland.Size = New System.Drawing.Size(97, 42)
        Me.BTN_Burland.TabIndex = 44
        Me.BTN_Burland.Text = "Set UK London Suggestions"
        Me.BTN_Burland.WordWrap = True
        '
        'BTN_AddNewCat
        '
        Me.BTN_AddNewCat.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_AddNewCat.Id = "7b6205b6-36be-47c8-ad97-b5a555c99b56"
        Me.BTN_AddNewCat.Location = New System.Drawing.Point(0, 0)
        Me.BTN_AddNewCat.Name = "BTN_AddNewCat"
        Me.BTN_AddNewCat.Size = New System.Drawing.Size(97, 42)
        Me.BTN_AddNewCat.TabIndex = 48
        Me.BTN_AddNewCat.Text = "Add New Category"
        Me.BTN_AddNewCat.WordWrap = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TXT_UnitArea)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TXT_Currency)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TXT_COST)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TXT_Name)
        Me.GroupBox2.Controls.Add(Me.Label18)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(906, 99)
        Me.GroupBox2.TabIndex = 75
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. General Data"
        '
        'TXT_UnitArea
        '
        Me.TXT_UnitArea.Location = New System.Drawing.Point(470, 69)
        Me.TXT_UnitArea.Name = "TXT_UnitArea"
        Me.TXT_UnitArea.Size = New System.Drawing.Size(107, 20)
        Me.TXT_UnitArea.TabIndex = 79
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(362, 71)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(103, 16)
        Me.Label3.TabIndex = 80
        Me.Label3.Text = "Unit Area"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Currency
        '
        Me.TXT_Currency.Location = New System.Drawing.Point(196, 71)
        Me.TXT_Currency.Name = "TXT_Currency"
        Me.TXT_Currency.Size = New System.Drawing.Size(107, 20)
        Me.TXT_Currency.TabIndex = 77
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(37, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(154, 16)
        Me.Label2.TabIndex = 78
        Me.Label2.Text = "Currency"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_COST
        '
        Me.TXT_COST.Location = New System.Drawing.Point(196, 45)
        Me.TXT_COST.Name = "TXT_COST"
        Me.TXT_COST.Size = New System.Drawing.Size(107, 20)
        Me.TXT_COST.TabIndex = 75
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(37, 47)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(154, 16)
        Me.Label1.TabIndex = 76
        Me.Label1.Text = "Building Cost per unit area"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(196, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(381, 20)
        Me.TXT_Name.TabIndex = 73
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(37, 21)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(154, 16)
        Me.Label18.TabIndex = 74
        Me.Label18.Text = "Description"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_BuildingDamageCostProfiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1053, 450)
        Me.Controls.Add(Me.GRB_DATA)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_BuildingDamageCostProfiles"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Building Damage Cost Profiles"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB_DATA.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Delete As Elegant.Ui.Button
    Friend WithEvents BTN_AddNew As Elegant.Ui.Button
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents GRB_DATA As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_UnitArea As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Currency As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_COST As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Athens As Elegant.Ui.Button
    Friend WithEvents BTN_Paris As Elegant.Ui.Button
    Friend WithEvents BTN_NYC As Elegant.Ui.Button
    Friend WithEvents BTN_Burland As Elegant.Ui.Button
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_CAT_MIN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_CAT_MAX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_STRAIN_MIN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_STRAIN_MAX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_COST_AVE_MIN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_COST_AVE_MAX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_COST_95_MIN As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_COST_95_MAX As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents BTN_AddNewCat As Elegant.Ui.Button
End Class
End Namespace
