Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_3DPointLoads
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
        Me.components = New System.ComponentModel.Container
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.LST = New System.Windows.Forms.ListBox
        Me.Panel1 = New Elegant.Ui.Panel
        Me.RibbonButtonGroupItem5 = New Elegant.Ui.Button
        Me.RibbonButtonGroupItem4 = New Elegant.Ui.Button
        Me.BTNdelete = New Elegant.Ui.Button
        Me.RibbonButtonGroupItem2 = New Elegant.Ui.Button
        Me.GRB_Act = New System.Windows.Forms.GroupBox
        Me.DGR_ACT = New System.Windows.Forms.DataGridView
        Me.COL_ACT = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.Zuser = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.COL_qZ = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TXT_Yo = New Elegant.Ui.TextBox
        Me.LabelY3D = New System.Windows.Forms.Label
        Me.TXT_Xo = New Elegant.Ui.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.BTNColor = New Elegant.Ui.Button
        Me.CHK_IsPerm = New Elegant.Ui.CheckBox
        Me.TXT_Name = New Elegant.Ui.TextBox
        Me.LabelName = New System.Windows.Forms.Label
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GRB_Act.SuspendLayout()
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'LST
        '
        Me.LST.Enabled = False
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(3, 3)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(99, 264)
        Me.LST.TabIndex = 48
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.RibbonButtonGroupItem5)
        Me.Panel1.Controls.Add(Me.RibbonButtonGroupItem4)
        Me.Panel1.Controls.Add(Me.BTNdelete)
        Me.Panel1.Controls.Add(Me.RibbonButtonGroupItem2)
        Me.Panel1.Controls.Add(Me.GRB_Act)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.LST)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Id = "ff338653-b670-4dfe-a1ff-4006ed4b2f22"
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(373, 297)
        Me.Panel1.TabIndex = 2
        Me.Panel1.Text = "Panel1"
        '
        'RibbonButtonGroupItem5
        '
        Me.RibbonButtonGroupItem5.Id = "de98fff6-dd02-4deb-bd85-0e6c03b4cc69"
        Me.RibbonButtonGroupItem5.Location = New System.Drawing.Point(320, 270)
        Me.RibbonButtonGroupItem5.Name = "RibbonButtonGroupItem5"
        Me.RibbonButtonGroupItem5.Size = New System.Drawing.Size(49, 23)
        Me.RibbonButtonGroupItem5.TabIndex = 67
        Me.RibbonButtonGroupItem5.Text = "Cancel"
        '
        'RibbonButtonGroupItem4
        '
        Me.RibbonButtonGroupItem4.Id = "1e4779fd-85ca-4014-9740-513d686f6007"
        Me.RibbonButtonGroupItem4.Location = New System.Drawing.Point(265, 270)
        Me.RibbonButtonGroupItem4.Name = "RibbonButtonGroupItem4"
        Me.RibbonButtonGroupItem4.Size = New System.Drawing.Size(49, 23)
        Me.RibbonButtonGroupItem4.TabIndex = 66
        Me.RibbonButtonGroupItem4.Text = "OK"
        '
        'BTNdelete
        '
        Me.BTNdelete.Id = "95a9a597-90ec-4c7a-9514-5dc7a83c04ec"
        Me.BTNdelete.Location = New System.Drawing.Point(53, 270)
        Me.BTNdelete.Name = "BTNdelete"
        Me.BTNdelete.Size = New System.Drawing.Size(49, 23)
        Me.BTNdelete.TabIndex = 65
        Me.BTNdelete.Text = "Delete"
        '
        'RibbonButtonGroupItem2
        '
        Me.RibbonButtonGroupItem2.Id = "b4b470d4-3388-49e2-91e9-fc837680542c"
        Me.RibbonButtonGroupItem2.Location = New System.Drawing.Point(3, 270)
        Me.RibbonButtonGroupItem2.Name = "RibbonButtonGroupItem2"
        Me.RibbonButtonGroupItem2.Size = New System.Drawing.Size(49, 23)
        Me.RibbonButtonGroupItem2.TabIndex = 64
        Me.RibbonButtonGroupItem2.Text = "New"
        '
        'GRB_Act
        '
        Me.GRB_Act.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GRB_Act.Controls.Add(Me.DGR_ACT)
        Me.GRB_Act.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Act.Location = New System.Drawing.Point(108, 103)
        Me.GRB_Act.Name = "GRB_Act"
        Me.GRB_Act.Size = New System.Drawing.Size(261, 164)
        Me.GRB_Act.TabIndex = 63
        Me.GRB_Act.TabStop = False
        Me.GRB_Act.Text = "Activate and Elevations"
        '
        'DGR_ACT
        '
        Me.DGR_ACT.AllowUserToResizeColumns = False
        Me.DGR_ACT.AllowUserToResizeRows = False
        Me.DGR_ACT.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DGR_ACT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_ACT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ACT, Me.Zuser, Me.COL_qZ})
        Me.DGR_ACT.Location = New System.Drawing.Point(3, 19)
        Me.DGR_ACT.Name = "DGR_ACT"
        Me.DGR_ACT.Size = New System.Drawing.Size(255, 139)
        Me.DGR_ACT.TabIndex = 48
        '
        'COL_ACT
        '
        Me.COL_ACT.FalseValue = "0"
        Me.COL_ACT.HeaderText = "Stage"
        Me.COL_ACT.IndeterminateValue = "-1"
        Me.COL_ACT.Name = "COL_ACT"
        Me.COL_ACT.ToolTipText = "Activate for current stage"
        Me.COL_ACT.TrueValue = "1"
        Me.COL_ACT.Width = 60
        '
        'Zuser
        '
        Me.Zuser.HeaderText = "Z"
        Me.Zuser.Name = "Zuser"
        Me.Zuser.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Zuser.ToolTipText = "Elevation"
        Me.Zuser.Width = 60
        '
        'COL_qZ
        '
        Me.COL_qZ.FillWeight = 60.0!
        Me.COL_qZ.HeaderText = "Pz"
        Me.COL_qZ.Name = "COL_qZ"
        Me.COL_qZ.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_qZ.ToolTipText = "Vertical surcharge pressure"
        Me.COL_qZ.Width = 60
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.TXT_Yo)
        Me.GroupBox2.Controls.Add(Me.LabelY3D)
        Me.GroupBox2.Controls.Add(Me.TXT_Xo)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.BTNColor)
        Me.GroupBox2.Controls.Add(Me.CHK_IsPerm)
        Me.GroupBox2.Controls.Add(Me.TXT_Name)
        Me.GroupBox2.Controls.Add(Me.LabelName)
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(108, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(261, 100)
        Me.GroupBox2.TabIndex = 62
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Load Name and Type"
        '
        'TXT_Yo
        '
        Me.TXT_Yo.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Yo.Id = "1bcdc385-4b18-49af-bf70-c847fedba8b7"
        Me.TXT_Yo.Location = New System.Drawing.Point(182, 74)
        Me.TXT_Yo.Name = "TXT_Yo"
        Me.TXT_Yo.Size = New System.Drawing.Size(75, 21)
        Me.TXT_Yo.TabIndex = 0
        '
        'LabelY3D
        '
        Me.LabelY3D.AutoSize = True
        Me.LabelY3D.Location = New System.Drawing.Point(142, 77)
        Me.LabelY3D.Name = "LabelY3D"
        Me.LabelY3D.Size = New System.Drawing.Size(37, 13)
        Me.LabelY3D.TabIndex = 65
        Me.LabelY3D.Text = "Y (3D)"
        '
        'TXT_Xo
        '
        Me.TXT_Xo.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Xo.Id = "cfa54275-e59c-4b8e-a606-0fe097da18e4"
        Me.TXT_Xo.Location = New System.Drawing.Point(54, 74)
        Me.TXT_Xo.Name = "TXT_Xo"
        Me.TXT_Xo.Size = New System.Drawing.Size(75, 21)
        Me.TXT_Xo.TabIndex = 63
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 77)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(14, 13)
        Me.Label5.TabIndex = 64
        Me.Label5.Text = "X"
        '
        'BTNColor
        '
        Me.BTNColor.Id = "1f0c0248-cbc2-421f-8da8-f5486de02a5a"
        Me.BTNColor.Location = New System.Drawing.Point(182, 47)
        Me.BTNColor.Name = "BTNColor"
        Me.BTNColor.Size = New System.Drawing.Size(75, 23)
        Me.BTNColor.TabIndex = 63
        Me.BTNColor.Text = "Color"
        '
        'CHK_IsPerm
        '
        Me.CHK_IsPerm.Id = "9b515597-950d-445f-9a30-69c6e80c1e95"
        Me.CHK_IsPerm.Location = New System.Drawing.Point(9, 43)
        Me.CHK_IsPerm.Name = "CHK_IsPerm"
        Me.CHK_IsPerm.Size = New System.Drawing.Size(142, 29)
        Me.CHK_IsPerm.TabIndex = 2
        Me.CHK_IsPerm.Text = "Load is permanent (building or other)"
        Me.CHK_IsPerm.WordWrap = True
        '
        'TXT_Name
        '
        Me.TXT_Name.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Name.Id = "8f0f579b-52c0-4a04-9f7e-0a27bd2dd10f"
        Me.TXT_Name.Location = New System.Drawing.Point(54, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(203, 21)
        Me.TXT_Name.TabIndex = 1
        Me.TXT_Name.TextEditorWidth = 197
        '
        'LabelName
        '
        Me.LabelName.AutoSize = True
        Me.LabelName.Location = New System.Drawing.Point(6, 24)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(35, 13)
        Me.LabelName.TabIndex = 0
        Me.LabelName.Text = "Name"
        Me.LabelName.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_3DPointLoads
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(373, 297)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3DPointLoads"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "3Dimensional Vertical Point Loads"
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.GRB_Act.ResumeLayout(False)
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents DGR_ACT As System.Windows.Forms.DataGridView
    Friend WithEvents COL_ACT As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Zuser As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_qZ As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelY3D As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BTNColor As Elegant.Ui.Button
    Friend WithEvents CHK_IsPerm As Elegant.Ui.CheckBox
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As Elegant.Ui.TextBox
    Friend WithEvents TXT_Xo As Elegant.Ui.TextBox
    Friend WithEvents RibbonButtonGroupItem5 As Elegant.Ui.Button
    Friend WithEvents RibbonButtonGroupItem4 As Elegant.Ui.Button
    Friend WithEvents BTNdelete As Elegant.Ui.Button
    Friend WithEvents RibbonButtonGroupItem2 As Elegant.Ui.Button
    Friend WithEvents GRB_Act As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Yo As Elegant.Ui.TextBox
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
