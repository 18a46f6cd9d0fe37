Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_Embankment3D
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CHK_GenerateGeoSection = New System.Windows.Forms.CheckBox()
        Me.BTNColor = New System.Windows.Forms.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_ELEV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT_STAGE = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Insert = New Elegant.Ui.Button()
        Me.BTN_ADD = New Elegant.Ui.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_LINE = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CBX_SECTION = New System.Windows.Forms.ComboBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTN_Edit = New Elegant.Ui.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 73)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(914, 420)
        Me.TabControl1.TabIndex = 88
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.GroupBox2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(906, 394)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "1. Coordinates"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CHK_GenerateGeoSection)
        Me.GroupBox2.Controls.Add(Me.BTNColor)
        Me.GroupBox2.Controls.Add(Me.DGV)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(900, 388)
        Me.GroupBox2.TabIndex = 72
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Coordinates"
        '
        'CHK_GenerateGeoSection
        '
        Me.CHK_GenerateGeoSection.Location = New System.Drawing.Point(661, 269)
        Me.CHK_GenerateGeoSection.Name = "CHK_GenerateGeoSection"
        Me.CHK_GenerateGeoSection.Size = New System.Drawing.Size(222, 63)
        Me.CHK_GenerateGeoSection.TabIndex = 71
        Me.CHK_GenerateGeoSection.Text = "Create a geotechnical section along embankment segment alignment when the form is" &
    " closed (if one does not exist)"
        Me.CHK_GenerateGeoSection.UseVisualStyleBackColor = True
        '
        'BTNColor
        '
        Me.BTNColor.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTNColor.Location = New System.Drawing.Point(655, 19)
        Me.BTNColor.Name = "BTNColor"
        Me.BTNColor.Size = New System.Drawing.Size(171, 22)
        Me.BTNColor.TabIndex = 22
        Me.BTNColor.Text = "Color"
        Me.BTNColor.UseVisualStyleBackColor = False
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_NAME, Me.COL_X, Me.COL_Y, Me.COL_ELEV, Me.COL_EDIT_STAGE})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(646, 331)
        Me.DGV.TabIndex = 1
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "Point Name"
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
        'COL_ELEV
        '
        Me.COL_ELEV.HeaderText = "Elevation"
        Me.COL_ELEV.Name = "COL_ELEV"
        Me.COL_ELEV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_EDIT_STAGE
        '
        Me.COL_EDIT_STAGE.HeaderText = "Stage Properties"
        Me.COL_EDIT_STAGE.Name = "COL_EDIT_STAGE"
        Me.COL_EDIT_STAGE.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_EDIT_STAGE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.COL_EDIT_STAGE.Text = "Edit"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Insert)
        Me.Panel1.Controls.Add(Me.BTN_ADD)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(3, 347)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(894, 38)
        Me.Panel1.TabIndex = 0
        '
        'BTN_Insert
        '
        Me.BTN_Insert.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_Insert.Id = "b428e432-82ca-4910-bad8-6e578c78c540"
        Me.BTN_Insert.Location = New System.Drawing.Point(75, 0)
        Me.BTN_Insert.Name = "BTN_Insert"
        Me.BTN_Insert.Size = New System.Drawing.Size(75, 38)
        Me.BTN_Insert.TabIndex = 70
        Me.BTN_Insert.Text = "Insert point"
        Me.BTN_Insert.WordWrap = True
        '
        'BTN_ADD
        '
        Me.BTN_ADD.Dock = System.Windows.Forms.DockStyle.Left
        Me.BTN_ADD.Id = "921d2182-c8db-4892-8e3b-5eac4d3d5699"
        Me.BTN_ADD.Location = New System.Drawing.Point(0, 0)
        Me.BTN_ADD.Name = "BTN_ADD"
        Me.BTN_ADD.Size = New System.Drawing.Size(75, 38)
        Me.BTN_ADD.TabIndex = 69
        Me.BTN_ADD.Text = "Add point"
        Me.BTN_ADD.WordWrap = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(906, 394)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "2. General Stage Parameters"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_Edit)
        Me.GroupBox1.Controls.Add(Me.CBX_LINE)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.CBX_SECTION)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(914, 73)
        Me.GroupBox1.TabIndex = 86
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Name and section type"
        '
        'CBX_LINE
        '
        Me.CBX_LINE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_LINE.FormattingEnabled = True
        Me.CBX_LINE.Location = New System.Drawing.Point(461, 42)
        Me.CBX_LINE.Name = "CBX_LINE"
        Me.CBX_LINE.Size = New System.Drawing.Size(195, 21)
        Me.CBX_LINE.TabIndex = 72
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(45, 47)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(79, 16)
        Me.Label9.TabIndex = 71
        Me.Label9.Text = "Section"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(10, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(114, 16)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = "Embankment name"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_SECTION
        '
        Me.CBX_SECTION.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SECTION.FormattingEnabled = True
        Me.CBX_SECTION.Location = New System.Drawing.Point(129, 45)
        Me.CBX_SECTION.Name = "CBX_SECTION"
        Me.CBX_SECTION.Size = New System.Drawing.Size(195, 21)
        Me.CBX_SECTION.TabIndex = 69
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(129, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(196, 20)
        Me.TXT_Name.TabIndex = 8
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 493)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(914, 34)
        Me.Panel3.TabIndex = 87
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "f2a6a0a4-d0d0-4b16-bae3-360327d145c6"
        Me.BTNOk.Location = New System.Drawing.Point(745, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(820, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "05c3a98b-eee7-4891-b8a9-318bf24c626b"
        Me.BTNCancel.Location = New System.Drawing.Point(839, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'BTN_Edit
        '
        Me.BTN_Edit.Id = "efd1cb03-721f-44c1-9b6e-b8616d1ed445"
        Me.BTN_Edit.Location = New System.Drawing.Point(327, 45)
        Me.BTN_Edit.Name = "BTN_Edit"
        Me.BTN_Edit.Size = New System.Drawing.Size(75, 21)
        Me.BTN_Edit.TabIndex = 89
        Me.BTN_Edit.Text = "Edit"
        '
        'FRM_Embankment3D
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(914, 527)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "FRM_Embankment3D"
        Me.ShowIcon = False
        Me.Text = "Embankment-Dam Options"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents CHK_GenerateGeoSection As CheckBox
    Friend WithEvents BTNColor As Button
    Friend WithEvents DGV As DataGridView
    Friend WithEvents COL_NAME As DataGridViewTextBoxColumn
    Friend WithEvents COL_X As DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As DataGridViewTextBoxColumn
    Friend WithEvents COL_ELEV As DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT_STAGE As DataGridViewButtonColumn
    Friend WithEvents Panel1 As Panel
    Private WithEvents BTN_Insert As Elegant.Ui.Button
    Private WithEvents BTN_ADD As Elegant.Ui.Button
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CBX_LINE As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents CBX_SECTION As ComboBox
    Friend WithEvents TXT_Name As TextBox
    Friend WithEvents Panel3 As Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Private WithEvents BTN_Edit As Elegant.Ui.Button
End Class
End Namespace
