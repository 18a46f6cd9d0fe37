Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_ShowWarnings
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_ShowWarnings))
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CBX_DS = New System.Windows.Forms.ComboBox()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.TXT_ValRec = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.TXT_Val = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TXT_SuggestAction = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TXT_Description = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LAB_BaseId = New System.Windows.Forms.Label()
        Me.LAB_Wall = New System.Windows.Forms.Label()
        Me.LAB_StageNo = New System.Windows.Forms.Label()
        Me.LAB_DS = New System.Windows.Forms.Label()
        Me.Lab_Index = New System.Windows.Forms.Label()
        Me.BTN_FollowRecommend = New Elegant.Ui.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.ImageList1
        Me.TreeView1.Location = New System.Drawing.Point(3, 3)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(339, 427)
        Me.TreeView1.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "DesignSection.png")
        Me.ImageList1.Images.SetKeyName(1, "WarningExclamation.png")
        Me.ImageList1.Images.SetKeyName(2, "WarningResolved.png")
        Me.ImageList1.Images.SetKeyName(3, "Warning_NonVital.png")
        '
        'DGV
        '
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.DisplayedCells
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL1, Me.COL2, Me.COL6, Me.COL3, Me.COL4, Me.COL5})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 52)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(588, 425)
        Me.DGV.TabIndex = 2
        '
        'COL1
        '
        Me.COL1.HeaderText = "Base ID"
        Me.COL1.Name = "COL1"
        Me.COL1.ReadOnly = True
        Me.COL1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL1.Width = 50
        '
        'COL2
        '
        Me.COL2.HeaderText = "Subject"
        Me.COL2.Name = "COL2"
        Me.COL2.ReadOnly = True
        Me.COL2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL6
        '
        Me.COL6.HeaderText = "Stage"
        Me.COL6.Name = "COL6"
        Me.COL6.ReadOnly = True
        Me.COL6.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL6.Width = 50
        '
        'COL3
        '
        Me.COL3.HeaderText = "Description"
        Me.COL3.Name = "COL3"
        Me.COL3.ReadOnly = True
        Me.COL3.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL4
        '
        Me.COL4.HeaderText = "Recommendation"
        Me.COL4.Name = "COL4"
        Me.COL4.ReadOnly = True
        Me.COL4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL5
        '
        Me.COL5.HeaderText = "Recommended Value"
        Me.COL5.Name = "COL5"
        Me.COL5.ReadOnly = True
        Me.COL5.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CBX_DS
        '
        Me.CBX_DS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DS.FormattingEnabled = True
        Me.CBX_DS.Location = New System.Drawing.Point(42, 19)
        Me.CBX_DS.Name = "CBX_DS"
        Me.CBX_DS.Size = New System.Drawing.Size(211, 21)
        Me.CBX_DS.TabIndex = 1
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Controls.Add(Me.TabPage4)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(0, 0)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(602, 506)
        Me.TabControl2.TabIndex = 2
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.TreeView1)
        Me.TabPage3.Controls.Add(Me.Panel3)
        Me.TabPage3.Controls.Add(Me.BTN_FollowRecommend)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(594, 480)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "1. Tree View"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.GroupBox6)
        Me.Panel3.Controls.Add(Me.GroupBox5)
        Me.Panel3.Controls.Add(Me.GroupBox4)
        Me.Panel3.Controls.Add(Me.GroupBox3)
        Me.Panel3.Controls.Add(Me.GroupBox2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(342, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(249, 427)
        Me.Panel3.TabIndex = 8
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.TXT_ValRec)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox6.Location = New System.Drawing.Point(0, 346)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(249, 67)
        Me.GroupBox6.TabIndex = 6
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "E. Recommended Value"
        '
        'TXT_ValRec
        '
        Me.TXT_ValRec.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TXT_ValRec.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_ValRec.Location = New System.Drawing.Point(3, 16)
        Me.TXT_ValRec.Multiline = True
        Me.TXT_ValRec.Name = "TXT_ValRec"
        Me.TXT_ValRec.ReadOnly = True
        Me.TXT_ValRec.Size = New System.Drawing.Size(243, 48)
        Me.TXT_ValRec.TabIndex = 2
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TXT_Val)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox5.Location = New System.Drawing.Point(0, 279)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(249, 67)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "D. Current Value"
        '
        'TXT_Val
        '
        Me.TXT_Val.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TXT_Val.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Val.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Val.Multiline = True
        Me.TXT_Val.Name = "TXT_Val"
        Me.TXT_Val.ReadOnly = True
        Me.TXT_Val.Size = New System.Drawing.Size(243, 48)
        Me.TXT_Val.TabIndex = 2
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TXT_SuggestAction)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox4.Location = New System.Drawing.Point(0, 195)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(249, 84)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "C. Suggested Action"
        '
        'TXT_SuggestAction
        '
        Me.TXT_SuggestAction.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TXT_SuggestAction.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_SuggestAction.Location = New System.Drawing.Point(3, 16)
        Me.TXT_SuggestAction.Multiline = True
        Me.TXT_SuggestAction.Name = "TXT_SuggestAction"
        Me.TXT_SuggestAction.ReadOnly = True
        Me.TXT_SuggestAction.Size = New System.Drawing.Size(243, 65)
        Me.TXT_SuggestAction.TabIndex = 2
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TXT_Description)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox3.Location = New System.Drawing.Point(0, 98)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(249, 97)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "B. Warning Description"
        '
        'TXT_Description
        '
        Me.TXT_Description.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TXT_Description.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Description.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Description.Multiline = True
        Me.TXT_Description.Name = "TXT_Description"
        Me.TXT_Description.ReadOnly = True
        Me.TXT_Description.Size = New System.Drawing.Size(243, 78)
        Me.TXT_Description.TabIndex = 2
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LAB_BaseId)
        Me.GroupBox2.Controls.Add(Me.LAB_Wall)
        Me.GroupBox2.Controls.Add(Me.LAB_StageNo)
        Me.GroupBox2.Controls.Add(Me.LAB_DS)
        Me.GroupBox2.Controls.Add(Me.Lab_Index)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(249, 98)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "A. Warning Information"
        '
        'LAB_BaseId
        '
        Me.LAB_BaseId.AutoSize = True
        Me.LAB_BaseId.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_BaseId.Location = New System.Drawing.Point(3, 68)
        Me.LAB_BaseId.Name = "LAB_BaseId"
        Me.LAB_BaseId.Size = New System.Drawing.Size(79, 13)
        Me.LAB_BaseId.TabIndex = 3
        Me.LAB_BaseId.Tag = "Warning Index: "
        Me.LAB_BaseId.Text = "Warning Index:"
        '
        'LAB_Wall
        '
        Me.LAB_Wall.AutoSize = True
        Me.LAB_Wall.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_Wall.Location = New System.Drawing.Point(3, 55)
        Me.LAB_Wall.Name = "LAB_Wall"
        Me.LAB_Wall.Size = New System.Drawing.Size(51, 13)
        Me.LAB_Wall.TabIndex = 3
        Me.LAB_Wall.Tag = "Wall No: "
        Me.LAB_Wall.Text = "Wall No: "
        '
        'LAB_StageNo
        '
        Me.LAB_StageNo.AutoSize = True
        Me.LAB_StageNo.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_StageNo.Location = New System.Drawing.Point(3, 42)
        Me.LAB_StageNo.Name = "LAB_StageNo"
        Me.LAB_StageNo.Size = New System.Drawing.Size(58, 13)
        Me.LAB_StageNo.TabIndex = 3
        Me.LAB_StageNo.Tag = "Stage No: "
        Me.LAB_StageNo.Text = "Stage No: "
        '
        'LAB_DS
        '
        Me.LAB_DS.AutoSize = True
        Me.LAB_DS.Dock = System.Windows.Forms.DockStyle.Top
        Me.LAB_DS.Location = New System.Drawing.Point(3, 29)
        Me.LAB_DS.Name = "LAB_DS"
        Me.LAB_DS.Size = New System.Drawing.Size(82, 13)
        Me.LAB_DS.TabIndex = 3
        Me.LAB_DS.Tag = "Design Section:"
        Me.LAB_DS.Text = "Design Section:"
        '
        'Lab_Index
        '
        Me.Lab_Index.AutoSize = True
        Me.Lab_Index.Dock = System.Windows.Forms.DockStyle.Top
        Me.Lab_Index.Location = New System.Drawing.Point(3, 16)
        Me.Lab_Index.Name = "Lab_Index"
        Me.Lab_Index.Size = New System.Drawing.Size(39, 13)
        Me.Lab_Index.TabIndex = 4
        Me.Lab_Index.Tag = "Index: "
        Me.Lab_Index.Text = "Index: "
        '
        'BTN_FollowRecommend
        '
        Me.BTN_FollowRecommend.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_FollowRecommend.Id = "60f35bf5-3540-445d-b7c8-4762abed06c7"
        Me.BTN_FollowRecommend.Location = New System.Drawing.Point(3, 430)
        Me.BTN_FollowRecommend.Name = "BTN_FollowRecommend"
        Me.BTN_FollowRecommend.Size = New System.Drawing.Size(588, 47)
        Me.BTN_FollowRecommend.TabIndex = 7
        Me.BTN_FollowRecommend.Text = "Follow Recommended Action"
        '
        'TabPage4
        '
        Me.TabPage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage4.Controls.Add(Me.DGV)
        Me.TabPage4.Controls.Add(Me.GroupBox1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(594, 480)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "2. Table View"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_DS)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(588, 49)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Design Section"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Id = "297c9fe8-e83a-4088-9393-3e82c1058f42"
        Me.Panel1.Location = New System.Drawing.Point(9, 515)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(602, 32)
        Me.Panel1.TabIndex = 44
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.Id = "775bf5b2-50da-4458-adb4-4dbc61307fe3"
        Me.BTNCancel.Location = New System.Drawing.Point(526, 5)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNOk.Id = "a9e78eb1-5ac9-4cae-826d-51e3c86dff81"
        Me.BTNOk.Location = New System.Drawing.Point(446, 5)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.TabControl2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(9, 9)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(602, 506)
        Me.Panel2.TabIndex = 45
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_ShowWarnings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(620, 556)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MinimizeBox = False
        Me.Name = "FRM_ShowWarnings"
        Me.Padding = New System.Windows.Forms.Padding(9)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Analysis Warnings"
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeView1 As TreeView
    Friend WithEvents DGV As DataGridView
    Friend WithEvents CBX_DS As ComboBox
    Friend WithEvents COL1 As DataGridViewTextBoxColumn
    Friend WithEvents COL2 As DataGridViewTextBoxColumn
    Friend WithEvents COL6 As DataGridViewTextBoxColumn
    Friend WithEvents COL3 As DataGridViewTextBoxColumn
    Friend WithEvents COL4 As DataGridViewTextBoxColumn
    Friend WithEvents COL5 As DataGridViewTextBoxColumn
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents TabControl2 As TabControl
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents BTN_FollowRecommend As Elegant.Ui.Button
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents TXT_SuggestAction As TextBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents TXT_ValRec As TextBox
    Friend WithEvents TXT_Val As TextBox
    Friend WithEvents TXT_Description As TextBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents LAB_DS As Label
    Friend WithEvents LAB_BaseId As Label
    Friend WithEvents LAB_Wall As Label
    Friend WithEvents Lab_Index As Label
    Friend WithEvents LAB_StageNo As Label
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents Panel3 As Panel
End Class
End Namespace
