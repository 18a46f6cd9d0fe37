Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_WallPerimeter
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.LST_WP = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTNdelete = New Elegant.Ui.Button()
        Me.BTNNew = New Elegant.Ui.Button()
        Me.CBX_PerONLY = New System.Windows.Forms.ComboBox()
        Me.CHK_UsePerOnly = New System.Windows.Forms.CheckBox()
        Me.CBX_WI = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CBX_DS = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.Col1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_N1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Col_N2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Col_TOE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Col_L1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_L2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CHK_UseCustom = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_DES = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_WALLINDEX = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GRB_Act = New System.Windows.Forms.GroupBox()
        Me.CHK_userAct = New System.Windows.Forms.CheckBox()
        Me.DGR_ACT = New System.Windows.Forms.DataGridView()
        Me.COL_ACT = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.CBX_PER = New System.Windows.Forms.ComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.BTNcancel = New Elegant.Ui.Button()
        Me.BTNok = New Elegant.Ui.Button()
        Me.BTN_FromPerimeter = New Elegant.Ui.Button()
        Me.BTN_AddNewSeg = New Elegant.Ui.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_Act.SuspendLayout()
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LST_WP
        '
        Me.LST_WP.FormattingEnabled = True
        Me.LST_WP.Location = New System.Drawing.Point(5, 30)
        Me.LST_WP.Name = "LST_WP"
        Me.LST_WP.Size = New System.Drawing.Size(105, 238)
        Me.LST_WP.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTNdelete)
        Me.GroupBox1.Controls.Add(Me.BTNNew)
        Me.GroupBox1.Controls.Add(Me.CBX_PerONLY)
        Me.GroupBox1.Controls.Add(Me.CHK_UsePerOnly)
        Me.GroupBox1.Controls.Add(Me.CBX_WI)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.CBX_DS)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.LST_WP)
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(1, -4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(820, 306)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        '
        'BTNdelete
        '
        Me.BTNdelete.Id = "78811576-d1b1-49c5-9c9a-21a465db50a0"
        Me.BTNdelete.Location = New System.Drawing.Point(61, 271)
        Me.BTNdelete.Name = "BTNdelete"
        Me.BTNdelete.Size = New System.Drawing.Size(50, 23)
        Me.BTNdelete.TabIndex = 22
        Me.BTNdelete.Text = "Delete"
        '
        'BTNNew
        '
        Me.BTNNew.Id = "ca5dbe94-8c67-45a7-b7fb-3de9cd06290b"
        Me.BTNNew.Location = New System.Drawing.Point(5, 271)
        Me.BTNNew.Name = "BTNNew"
        Me.BTNNew.Size = New System.Drawing.Size(50, 23)
        Me.BTNNew.TabIndex = 21
        Me.BTNNew.Text = "New"
        '
        'CBX_PerONLY
        '
        Me.CBX_PerONLY.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PerONLY.Enabled = False
        Me.CBX_PerONLY.FormattingEnabled = True
        Me.CBX_PerONLY.Location = New System.Drawing.Point(419, 69)
        Me.CBX_PerONLY.Name = "CBX_PerONLY"
        Me.CBX_PerONLY.Size = New System.Drawing.Size(161, 21)
        Me.CBX_PerONLY.TabIndex = 20
        '
        'CHK_UsePerOnly
        '
        Me.CHK_UsePerOnly.AutoSize = True
        Me.CHK_UsePerOnly.Location = New System.Drawing.Point(281, 71)
        Me.CHK_UsePerOnly.Name = "CHK_UsePerOnly"
        Me.CHK_UsePerOnly.Size = New System.Drawing.Size(113, 17)
        Me.CHK_UsePerOnly.TabIndex = 19
        Me.CHK_UsePerOnly.Text = "Use perimeter only"
        Me.CHK_UsePerOnly.UseVisualStyleBackColor = True
        '
        'CBX_WI
        '
        Me.CBX_WI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WI.FormattingEnabled = True
        Me.CBX_WI.Location = New System.Drawing.Point(419, 44)
        Me.CBX_WI.Name = "CBX_WI"
        Me.CBX_WI.Size = New System.Drawing.Size(161, 21)
        Me.CBX_WI.TabIndex = 18
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(362, 45)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 18)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Wall"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_DS
        '
        Me.CBX_DS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DS.FormattingEnabled = True
        Me.CBX_DS.Location = New System.Drawing.Point(217, 45)
        Me.CBX_DS.Name = "CBX_DS"
        Me.CBX_DS.Size = New System.Drawing.Size(116, 21)
        Me.CBX_DS.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(119, 46)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(94, 18)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Design Section"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(117, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(64, 18)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(180, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(400, 20)
        Me.TXT_Name.TabIndex = 13
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DGR)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(112, 88)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(700, 209)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Wall Segments"
        '
        'DGR
        '
        Me.DGR.AllowUserToAddRows = False
        Me.DGR.AllowUserToResizeColumns = False
        Me.DGR.AllowUserToResizeRows = False
        Me.DGR.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col1, Me.Col_N1, Me.Col_N2, Me.Col_TOE, Me.Col_L1, Me.COL_L2, Me.CHK_UseCustom, Me.COL_DES, Me.COL_WALLINDEX})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(3, 16)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(694, 190)
        Me.DGR.TabIndex = 42
        '
        'Col1
        '
        Me.Col1.HeaderText = "Name"
        Me.Col1.Name = "Col1"
        Me.Col1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col1.Width = 80
        '
        'Col_N1
        '
        Me.Col_N1.HeaderText = "Node 1"
        Me.Col_N1.Name = "Col_N1"
        Me.Col_N1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_N1.ToolTipText = "(Start Node of Segment)"
        Me.Col_N1.Width = 60
        '
        'Col_N2
        '
        Me.Col_N2.HeaderText = "Node 2"
        Me.Col_N2.Name = "Col_N2"
        Me.Col_N2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_N2.ToolTipText = "(End Node of Segment)"
        Me.Col_N2.Width = 60
        '
        'Col_TOE
        '
        Me.Col_TOE.HeaderText = "Toe Type"
        Me.Col_TOE.Items.AddRange(New Object() {"0: Use Wall L", "1: Same Toe EL", "2: User L1-L2"})
        Me.Col_TOE.Name = "Col_TOE"
        Me.Col_TOE.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_TOE.ToolTipText = "Options for wall length"
        Me.Col_TOE.Width = 80
        '
        'Col_L1
        '
        Me.Col_L1.HeaderText = "L1"
        Me.Col_L1.Name = "Col_L1"
        Me.Col_L1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Col_L1.ToolTipText = "(Start wall length)"
        Me.Col_L1.Width = 60
        '
        'COL_L2
        '
        Me.COL_L2.HeaderText = "L2"
        Me.COL_L2.Name = "COL_L2"
        Me.COL_L2.ToolTipText = "(End wall Length)"
        Me.COL_L2.Width = 60
        '
        'CHK_UseCustom
        '
        Me.CHK_UseCustom.FalseValue = "0"
        Me.CHK_UseCustom.HeaderText = "Custom Design section"
        Me.CHK_UseCustom.IndeterminateValue = "-1"
        Me.CHK_UseCustom.Name = "CHK_UseCustom"
        Me.CHK_UseCustom.TrueValue = "1"
        Me.CHK_UseCustom.Width = 60
        '
        'COL_DES
        '
        Me.COL_DES.HeaderText = "Design section"
        Me.COL_DES.Name = "COL_DES"
        Me.COL_DES.Width = 80
        '
        'COL_WALLINDEX
        '
        Me.COL_WALLINDEX.HeaderText = "Wall"
        Me.COL_WALLINDEX.Name = "COL_WALLINDEX"
        Me.COL_WALLINDEX.Width = 80
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(102, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Wall Perimeters"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'GRB_Act
        '
        Me.GRB_Act.Controls.Add(Me.CHK_userAct)
        Me.GRB_Act.Controls.Add(Me.DGR_ACT)
        Me.GRB_Act.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Act.Location = New System.Drawing.Point(819, 5)
        Me.GRB_Act.Name = "GRB_Act"
        Me.GRB_Act.Size = New System.Drawing.Size(119, 299)
        Me.GRB_Act.TabIndex = 46
        Me.GRB_Act.TabStop = False
        Me.GRB_Act.Text = "Activate"
        '
        'CHK_userAct
        '
        Me.CHK_userAct.Location = New System.Drawing.Point(8, 14)
        Me.CHK_userAct.Name = "CHK_userAct"
        Me.CHK_userAct.Size = New System.Drawing.Size(105, 43)
        Me.CHK_userAct.TabIndex = 49
        Me.CHK_userAct.Text = "Use user defined activations"
        Me.CHK_userAct.UseVisualStyleBackColor = True
        '
        'DGR_ACT
        '
        Me.DGR_ACT.AllowUserToResizeColumns = False
        Me.DGR_ACT.AllowUserToResizeRows = False
        Me.DGR_ACT.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DGR_ACT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_ACT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ACT})
        Me.DGR_ACT.Location = New System.Drawing.Point(6, 63)
        Me.DGR_ACT.Name = "DGR_ACT"
        Me.DGR_ACT.Size = New System.Drawing.Size(108, 230)
        Me.DGR_ACT.TabIndex = 48
        '
        'COL_ACT
        '
        Me.COL_ACT.FalseValue = "0"
        Me.COL_ACT.HeaderText = "Stage"
        Me.COL_ACT.IndeterminateValue = "-1"
        Me.COL_ACT.Name = "COL_ACT"
        Me.COL_ACT.TrueValue = "1"
        Me.COL_ACT.Width = 60
        '
        'CBX_PER
        '
        Me.CBX_PER.FormattingEnabled = True
        Me.CBX_PER.Location = New System.Drawing.Point(334, 316)
        Me.CBX_PER.Name = "CBX_PER"
        Me.CBX_PER.Size = New System.Drawing.Size(134, 21)
        Me.CBX_PER.TabIndex = 48
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'BTNcancel
        '
        Me.BTNcancel.Id = "18b844ff-b263-4ff1-a56f-0f161a66be7e"
        Me.BTNcancel.Location = New System.Drawing.Point(859, 309)
        Me.BTNcancel.Name = "BTNcancel"
        Me.BTNcancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNcancel.TabIndex = 58
        Me.BTNcancel.Text = "Cancel"
        '
        'BTNok
        '
        Me.BTNok.Id = "e9726933-7559-40fd-8c76-b6e8851c1a4b"
        Me.BTNok.Location = New System.Drawing.Point(779, 309)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(75, 23)
        Me.BTNok.TabIndex = 57
        Me.BTNok.Text = "OK"
        '
        'BTN_FromPerimeter
        '
        Me.BTN_FromPerimeter.Id = "93d6156a-30ac-4a9b-9d82-7a21c3fdc5ef"
        Me.BTN_FromPerimeter.Location = New System.Drawing.Point(121, 315)
        Me.BTN_FromPerimeter.Name = "BTN_FromPerimeter"
        Me.BTN_FromPerimeter.Size = New System.Drawing.Size(208, 23)
        Me.BTN_FromPerimeter.TabIndex = 59
        Me.BTN_FromPerimeter.Text = "Add wall segmements from perimeter"
        '
        'BTN_AddNewSeg
        '
        Me.BTN_AddNewSeg.Id = "513ea264-cfb8-439e-8cb5-33c580efe4d3"
        Me.BTN_AddNewSeg.Location = New System.Drawing.Point(121, 291)
        Me.BTN_AddNewSeg.Name = "BTN_AddNewSeg"
        Me.BTN_AddNewSeg.Size = New System.Drawing.Size(208, 23)
        Me.BTN_AddNewSeg.TabIndex = 60
        Me.BTN_AddNewSeg.Text = "Add new wall segment"
        '
        'FRM_WallPerimeter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(948, 347)
        Me.Controls.Add(Me.BTN_AddNewSeg)
        Me.Controls.Add(Me.BTN_FromPerimeter)
        Me.Controls.Add(Me.BTNcancel)
        Me.Controls.Add(Me.BTNok)
        Me.Controls.Add(Me.CBX_PER)
        Me.Controls.Add(Me.GRB_Act)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_WallPerimeter"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Wall Perimeters and Segments"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_Act.ResumeLayout(False)
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LST_WP As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_WI As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CBX_DS As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents GRB_Act As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_userAct As System.Windows.Forms.CheckBox
    Friend WithEvents DGR_ACT As System.Windows.Forms.DataGridView
    Friend WithEvents COL_ACT As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents CBX_PER As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CHK_UsePerOnly As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_PerONLY As System.Windows.Forms.ComboBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents Col1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_N1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Col_N2 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Col_TOE As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Col_L1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_L2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CHK_UseCustom As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_DES As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_WALLINDEX As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents BTNcancel As Elegant.Ui.Button
    Friend WithEvents BTNok As Elegant.Ui.Button
    Friend WithEvents BTNdelete As Elegant.Ui.Button
    Friend WithEvents BTNNew As Elegant.Ui.Button
    Friend WithEvents BTN_FromPerimeter As Elegant.Ui.Button
    Friend WithEvents BTN_AddNewSeg As Elegant.Ui.Button
End Class
End Namespace
