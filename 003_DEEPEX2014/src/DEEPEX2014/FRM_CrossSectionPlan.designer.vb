Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_CrossSectionPlan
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.CHK_Regen = New System.Windows.Forms.CheckBox()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GRB_NAME = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_SEARCH_WIDTH = New Elegant.Ui.TextBox()
        Me.Label10_LAT = New Elegant.Ui.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TXT_Size = New Elegant.Ui.TextBox()
        Me.Label3 = New Elegant.Ui.Label()
        Me.BTN_BackColor = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CBX_Type = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DGV_EXT = New System.Windows.Forms.DataGridView()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ColorDialog1 = New Elegant.Ui.ColorDialog()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel1.SuspendLayout()
        Me.GRB_NAME.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGV_EXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_Regen)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 445)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(628, 29)
        Me.Panel1.TabIndex = 52
        Me.Panel1.Text = "Panel1"
        '
        'CHK_Regen
        '
        Me.CHK_Regen.AutoSize = True
        Me.CHK_Regen.Checked = True
        Me.CHK_Regen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_Regen.Location = New System.Drawing.Point(7, 6)
        Me.CHK_Regen.Name = "CHK_Regen"
        Me.CHK_Regen.Size = New System.Drawing.Size(147, 17)
        Me.CHK_Regen.TabIndex = 46
        Me.CHK_Regen.Text = "Regenerate cross-section"
        Me.CHK_Regen.UseVisualStyleBackColor = True
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "9d4e4f41-3b4a-4147-b283-02cbfd246874"
        Me.BTNOk.Location = New System.Drawing.Point(452, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(527, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "67481011-8a45-4812-b404-9eb97d7e49bc"
        Me.BTNCancel.Location = New System.Drawing.Point(553, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'GRB_NAME
        '
        Me.GRB_NAME.Controls.Add(Me.TXT_Name)
        Me.GRB_NAME.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_NAME.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_NAME.Location = New System.Drawing.Point(0, 0)
        Me.GRB_NAME.Name = "GRB_NAME"
        Me.GRB_NAME.Size = New System.Drawing.Size(628, 43)
        Me.GRB_NAME.TabIndex = 53
        Me.GRB_NAME.TabStop = False
        Me.GRB_NAME.Text = "1. Section Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(622, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 43)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(367, 402)
        Me.GroupBox1.TabIndex = 54
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "2. Options"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.LAB_L1)
        Me.GroupBox5.Controls.Add(Me.TXT_SEARCH_WIDTH)
        Me.GroupBox5.Controls.Add(Me.Label10_LAT)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(3, 139)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(361, 64)
        Me.GroupBox5.TabIndex = 56
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "2.3 Section Generation"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(177, 19)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 24
        Me.LAB_L1.Text = "Label2"
        '
        'TXT_SEARCH_WIDTH
        '
        Me.TXT_SEARCH_WIDTH.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_SEARCH_WIDTH.Id = "db922de4-5f4b-4289-a1cc-a735e202b6dd"
        Me.TXT_SEARCH_WIDTH.Location = New System.Drawing.Point(122, 16)
        Me.TXT_SEARCH_WIDTH.Name = "TXT_SEARCH_WIDTH"
        Me.TXT_SEARCH_WIDTH.Size = New System.Drawing.Size(49, 21)
        Me.TXT_SEARCH_WIDTH.TabIndex = 23
        Me.TXT_SEARCH_WIDTH.Text = "0"
        Me.TXT_SEARCH_WIDTH.TextEditorWidth = 43
        '
        'Label10_LAT
        '
        Me.Label10_LAT.Location = New System.Drawing.Point(31, 16)
        Me.Label10_LAT.Name = "Label10_LAT"
        Me.Label10_LAT.Size = New System.Drawing.Size(89, 21)
        Me.Label10_LAT.TabIndex = 22
        Me.Label10_LAT.Text = "Search width"
        Me.Label10_LAT.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TXT_Size)
        Me.GroupBox4.Controls.Add(Me.Label3)
        Me.GroupBox4.Controls.Add(Me.BTN_BackColor)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 57)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(361, 82)
        Me.GroupBox4.TabIndex = 55
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "2.2 Style"
        '
        'TXT_Size
        '
        Me.TXT_Size.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Size.Id = "ee5e53ae-c985-40fe-965a-afcac19dda6c"
        Me.TXT_Size.Location = New System.Drawing.Point(122, 46)
        Me.TXT_Size.Name = "TXT_Size"
        Me.TXT_Size.Size = New System.Drawing.Size(49, 21)
        Me.TXT_Size.TabIndex = 26
        Me.TXT_Size.Text = "0"
        Me.TXT_Size.TextEditorWidth = 43
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(31, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 21)
        Me.Label3.TabIndex = 25
        Me.Label3.Text = "Arrow Size"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_BackColor
        '
        Me.BTN_BackColor.Location = New System.Drawing.Point(122, 19)
        Me.BTN_BackColor.Name = "BTN_BackColor"
        Me.BTN_BackColor.Size = New System.Drawing.Size(98, 21)
        Me.BTN_BackColor.TabIndex = 4
        Me.BTN_BackColor.Text = "Color"
        Me.BTN_BackColor.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CBX_Type)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(361, 41)
        Me.GroupBox3.TabIndex = 54
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "2.1 Type"
        '
        'CBX_Type
        '
        Me.CBX_Type.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBX_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Type.FormattingEnabled = True
        Me.CBX_Type.Items.AddRange(New Object() {"Latitude-Longitude", "Project coordinates"})
        Me.CBX_Type.Location = New System.Drawing.Point(122, 16)
        Me.CBX_Type.Name = "CBX_Type"
        Me.CBX_Type.Size = New System.Drawing.Size(236, 21)
        Me.CBX_Type.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Location = New System.Drawing.Point(3, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 22)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Type of coordinates"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DGV_EXT)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(367, 43)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(261, 402)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "3. Points"
        '
        'DGV_EXT
        '
        Me.DGV_EXT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_EXT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_X, Me.COL_Y})
        Me.DGV_EXT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_EXT.Location = New System.Drawing.Point(3, 16)
        Me.DGV_EXT.Name = "DGV_EXT"
        Me.DGV_EXT.Size = New System.Drawing.Size(255, 383)
        Me.DGV_EXT.TabIndex = 1
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "x"
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Y
        '
        Me.COL_Y.HeaderText = "y"
        Me.COL_Y.Name = "COL_Y"
        Me.COL_Y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'FRM_CrossSectionPlan
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(628, 474)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GRB_NAME)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_CrossSectionPlan"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Geotechnical Cross-Section"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GRB_NAME.ResumeLayout(False)
        Me.GRB_NAME.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGV_EXT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GRB_NAME As GroupBox
    Friend WithEvents TXT_Name As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents DGV_EXT As DataGridView
    Friend WithEvents COL_X As DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As DataGridViewTextBoxColumn
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents CBX_Type As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents ColorDialog1 As Elegant.Ui.ColorDialog
    Friend WithEvents BTN_BackColor As Button
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents TXT_SEARCH_WIDTH As Elegant.Ui.TextBox
    Friend WithEvents Label10_LAT As Elegant.Ui.Label
    Friend WithEvents ErrorProvider1 As ErrorProvider
    Friend WithEvents TXT_Size As Elegant.Ui.TextBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents CHK_Regen As CheckBox
End Class
End Namespace
