Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TimeLineEvents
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTN_Ok = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTN_Cancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GRB_DATES = New System.Windows.Forms.GroupBox()
        Me.BTN_EndDate = New Elegant.Ui.Button()
        Me.TXT_EndDate = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BTN_StartDate = New Elegant.Ui.Button()
        Me.TXT_StartDate = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Quick = New System.Windows.Forms.ComboBox()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_ItemType = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_ItemName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Date = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_State = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COL_Enabled = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_Active = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.COL_Description = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GRB_ELEVATIONS = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_BotEL = New System.Windows.Forms.TextBox()
        Me.TXT_TopEL = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.BTN_GENERATE = New Elegant.Ui.Button()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GRB_DATES.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GRB_ELEVATIONS.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_Ok)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 730)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1151, 31)
        Me.Panel1.TabIndex = 7
        '
        'BTN_Ok
        '
        Me.BTN_Ok.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Ok.Id = "7d93e0d4-bf29-490f-9099-1470c0266844"
        Me.BTN_Ok.Location = New System.Drawing.Point(994, 0)
        Me.BTN_Ok.Name = "BTN_Ok"
        Me.BTN_Ok.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Ok.TabIndex = 4
        Me.BTN_Ok.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(1054, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(37, 31)
        Me.Panel2.TabIndex = 6
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTN_Cancel.Id = "5d81b854-852d-4e8e-9486-981352ec63ab"
        Me.BTN_Cancel.Location = New System.Drawing.Point(1091, 0)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(60, 31)
        Me.BTN_Cancel.TabIndex = 5
        Me.BTN_Cancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.DGV)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(1151, 730)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Time Events"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GRB_DATES)
        Me.GroupBox2.Controls.Add(Me.GRB_ELEVATIONS)
        Me.GroupBox2.Controls.Add(Me.CBX_Quick)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(861, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(287, 711)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Quick Actions"
        '
        'GRB_DATES
        '
        Me.GRB_DATES.Controls.Add(Me.BTN_GENERATE)
        Me.GRB_DATES.Controls.Add(Me.BTN_EndDate)
        Me.GRB_DATES.Controls.Add(Me.TXT_EndDate)
        Me.GRB_DATES.Controls.Add(Me.Label2)
        Me.GRB_DATES.Controls.Add(Me.BTN_StartDate)
        Me.GRB_DATES.Controls.Add(Me.TXT_StartDate)
        Me.GRB_DATES.Controls.Add(Me.Label1)
        Me.GRB_DATES.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_DATES.Location = New System.Drawing.Point(3, 117)
        Me.GRB_DATES.Name = "GRB_DATES"
        Me.GRB_DATES.Size = New System.Drawing.Size(281, 108)
        Me.GRB_DATES.TabIndex = 1
        Me.GRB_DATES.TabStop = False
        Me.GRB_DATES.Text = "Select Start and End Dates"
        Me.GRB_DATES.Visible = False
        '
        'BTN_EndDate
        '
        Me.BTN_EndDate.Id = "abcec4cb-143c-4d04-b970-aebdbed6257c"
        Me.BTN_EndDate.Location = New System.Drawing.Point(229, 43)
        Me.BTN_EndDate.Name = "BTN_EndDate"
        Me.BTN_EndDate.Size = New System.Drawing.Size(49, 20)
        Me.BTN_EndDate.TabIndex = 5
        Me.BTN_EndDate.Text = "Pick"
        '
        'TXT_EndDate
        '
        Me.TXT_EndDate.Location = New System.Drawing.Point(112, 43)
        Me.TXT_EndDate.Name = "TXT_EndDate"
        Me.TXT_EndDate.Size = New System.Drawing.Size(115, 20)
        Me.TXT_EndDate.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 19)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "End Date"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BTN_StartDate
        '
        Me.BTN_StartDate.Id = "1a120e1a-5b6d-41e1-b96a-8c25d96fb05a"
        Me.BTN_StartDate.Location = New System.Drawing.Point(229, 17)
        Me.BTN_StartDate.Name = "BTN_StartDate"
        Me.BTN_StartDate.Size = New System.Drawing.Size(49, 20)
        Me.BTN_StartDate.TabIndex = 2
        Me.BTN_StartDate.Text = "Pick"
        '
        'TXT_StartDate
        '
        Me.TXT_StartDate.Location = New System.Drawing.Point(112, 17)
        Me.TXT_StartDate.Name = "TXT_StartDate"
        Me.TXT_StartDate.Size = New System.Drawing.Size(115, 20)
        Me.TXT_StartDate.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 19)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Start Date"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Quick
        '
        Me.CBX_Quick.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_Quick.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Quick.FormattingEnabled = True
        Me.CBX_Quick.Items.AddRange(New Object() {"Not selected", "Quick generation all anchors", "Quick generation anchors within elevation limits", "Quick generation all struts", "Quick generation all struts within elevation limits"})
        Me.CBX_Quick.Location = New System.Drawing.Point(3, 16)
        Me.CBX_Quick.Name = "CBX_Quick"
        Me.CBX_Quick.Size = New System.Drawing.Size(281, 21)
        Me.CBX_Quick.TabIndex = 0
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ItemType, Me.COL_ItemName, Me.COL_Date, Me.COL_State, Me.COL_Enabled, Me.COL_Active, Me.COL_Description})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(858, 711)
        Me.DGV.TabIndex = 0
        '
        'COL_ItemType
        '
        Me.COL_ItemType.HeaderText = "Item Type"
        Me.COL_ItemType.Items.AddRange(New Object() {"Wall perimeter", "Support", "Wale segment", "Strut", "Anchor", "Wall segment", "Wall item", "Generic displacement"})
        Me.COL_ItemType.Name = "COL_ItemType"
        '
        'COL_ItemName
        '
        Me.COL_ItemName.HeaderText = "Item Name"
        Me.COL_ItemName.Name = "COL_ItemName"
        Me.COL_ItemName.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COL_ItemName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_Date
        '
        Me.COL_Date.HeaderText = "Date"
        Me.COL_Date.Name = "COL_Date"
        '
        'COL_State
        '
        Me.COL_State.HeaderText = "Event Type"
        Me.COL_State.Items.AddRange(New Object() {"Inactive", "Active", "Drilled", "Reinforcement installed", "Prestressed", "Concreted"})
        Me.COL_State.Name = "COL_State"
        '
        'COL_Enabled
        '
        Me.COL_Enabled.FalseValue = "0"
        Me.COL_Enabled.HeaderText = "Item is Enabled"
        Me.COL_Enabled.IndeterminateValue = "-1"
        Me.COL_Enabled.Name = "COL_Enabled"
        Me.COL_Enabled.TrueValue = "1"
        '
        'COL_Active
        '
        Me.COL_Active.FalseValue = "0"
        Me.COL_Active.HeaderText = "Item is Active"
        Me.COL_Active.IndeterminateValue = "-1"
        Me.COL_Active.Name = "COL_Active"
        Me.COL_Active.TrueValue = "1"
        '
        'COL_Description
        '
        Me.COL_Description.HeaderText = "Description"
        Me.COL_Description.Name = "COL_Description"
        Me.COL_Description.Width = 200
        '
        'GRB_ELEVATIONS
        '
        Me.GRB_ELEVATIONS.Controls.Add(Me.LAB_L2)
        Me.GRB_ELEVATIONS.Controls.Add(Me.LAB_L1)
        Me.GRB_ELEVATIONS.Controls.Add(Me.TXT_BotEL)
        Me.GRB_ELEVATIONS.Controls.Add(Me.TXT_TopEL)
        Me.GRB_ELEVATIONS.Controls.Add(Me.Label3)
        Me.GRB_ELEVATIONS.Controls.Add(Me.Label4)
        Me.GRB_ELEVATIONS.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_ELEVATIONS.Location = New System.Drawing.Point(3, 37)
        Me.GRB_ELEVATIONS.Name = "GRB_ELEVATIONS"
        Me.GRB_ELEVATIONS.Size = New System.Drawing.Size(281, 80)
        Me.GRB_ELEVATIONS.TabIndex = 2
        Me.GRB_ELEVATIONS.TabStop = False
        Me.GRB_ELEVATIONS.Text = "Elevation limits"
        Me.GRB_ELEVATIONS.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 19)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Bottom"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(107, 19)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Top"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_BotEL
        '
        Me.TXT_BotEL.Location = New System.Drawing.Point(112, 42)
        Me.TXT_BotEL.Name = "TXT_BotEL"
        Me.TXT_BotEL.Size = New System.Drawing.Size(115, 20)
        Me.TXT_BotEL.TabIndex = 7
        Me.TXT_BotEL.Text = "0"
        '
        'TXT_TopEL
        '
        Me.TXT_TopEL.Location = New System.Drawing.Point(112, 16)
        Me.TXT_TopEL.Name = "TXT_TopEL"
        Me.TXT_TopEL.Size = New System.Drawing.Size(115, 20)
        Me.TXT_TopEL.TabIndex = 6
        Me.TXT_TopEL.Text = "0"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(230, 20)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 8
        Me.LAB_L1.Text = "Label5"
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(230, 45)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L2.TabIndex = 9
        Me.LAB_L2.Text = "Label5"
        '
        'BTN_GENERATE
        '
        Me.BTN_GENERATE.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_GENERATE.Id = "c30db128-0846-45c6-a818-ff796f1a5809"
        Me.BTN_GENERATE.Location = New System.Drawing.Point(3, 74)
        Me.BTN_GENERATE.Name = "BTN_GENERATE"
        Me.BTN_GENERATE.Size = New System.Drawing.Size(275, 31)
        Me.BTN_GENERATE.TabIndex = 6
        Me.BTN_GENERATE.Text = "Generate Quick Timeline Activations"
        '
        'FRM_TimeLineEvents
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1151, 761)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MinimizeBox = False
        Me.Name = "FRM_TimeLineEvents"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Construction Timeline Events"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GRB_DATES.ResumeLayout(False)
        Me.GRB_DATES.PerformLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GRB_ELEVATIONS.ResumeLayout(False)
        Me.GRB_ELEVATIONS.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Ok As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTN_Cancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents COL_ItemType As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_ItemName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Date As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_State As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COL_Enabled As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_Active As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents COL_Description As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GRB_DATES As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_EndDate As Elegant.Ui.Button
    Friend WithEvents TXT_EndDate As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BTN_StartDate As Elegant.Ui.Button
    Friend WithEvents TXT_StartDate As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Quick As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_ELEVATIONS As System.Windows.Forms.GroupBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_BotEL As System.Windows.Forms.TextBox
    Friend WithEvents TXT_TopEL As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents BTN_GENERATE As Elegant.Ui.Button
End Class
End Namespace
