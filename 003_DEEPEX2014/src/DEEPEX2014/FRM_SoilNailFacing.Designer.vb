Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SoilNailFacing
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
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New Elegant.Ui.Button()
        Me.EfgGroupBox8 = New System.Windows.Forms.GroupBox()
        Me.CHK_IncludeShear = New Elegant.Ui.CheckBox()
        Me.CHK_Active = New Elegant.Ui.CheckBox()
        Me.CHK_Permanent = New Elegant.Ui.CheckBox()
        Me.GRB_SlabSection = New System.Windows.Forms.GroupBox()
        Me.BTN_EditSection = New Elegant.Ui.Button()
        Me.CBX_Index = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CHK_ReferenceSide = New Elegant.Ui.CheckBox()
        Me.CBX_Type = New System.Windows.Forms.ComboBox()
        Me.GRB_Name = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.DGV2 = New System.Windows.Forms.DataGridView()
        Me.PBX = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.EfgGroupBox8.SuspendLayout()
        Me.GRB_SlabSection.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_Name.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.Id = "3ca7b61b-2659-4ff8-b86b-e12cab1b529f"
        Me.BTNCancel.Location = New System.Drawing.Point(422, 10)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 29)
        Me.BTNCancel.TabIndex = 54
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNOk.Id = "fc07c16d-ed28-4f0d-b625-55e6e68bc028"
        Me.BTNOk.Location = New System.Drawing.Point(345, 10)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(65, 29)
        Me.BTNOk.TabIndex = 53
        Me.BTNOk.Text = "OK"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 316)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(502, 48)
        Me.Panel1.TabIndex = 55
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.GroupBox2)
        Me.Panel3.Controls.Add(Me.EfgGroupBox8)
        Me.Panel3.Controls.Add(Me.GRB_SlabSection)
        Me.Panel3.Controls.Add(Me.GroupBox1)
        Me.Panel3.Controls.Add(Me.GRB_Name)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(245, 284)
        Me.Panel3.TabIndex = 57
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox2.Location = New System.Drawing.Point(0, 242)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(245, 40)
        Me.GroupBox2.TabIndex = 62
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "5. Edit facing points"
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.Id = "6d5f0dbe-fa1d-488b-adaa-3947ebbbc9e6"
        Me.Button1.Location = New System.Drawing.Point(3, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(239, 21)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Edit"
        '
        'EfgGroupBox8
        '
        Me.EfgGroupBox8.Controls.Add(Me.CHK_IncludeShear)
        Me.EfgGroupBox8.Controls.Add(Me.CHK_Active)
        Me.EfgGroupBox8.Controls.Add(Me.CHK_Permanent)
        Me.EfgGroupBox8.Dock = System.Windows.Forms.DockStyle.Top
        Me.EfgGroupBox8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.EfgGroupBox8.Location = New System.Drawing.Point(0, 146)
        Me.EfgGroupBox8.Name = "EfgGroupBox8"
        Me.EfgGroupBox8.Size = New System.Drawing.Size(245, 96)
        Me.EfgGroupBox8.TabIndex = 61
        Me.EfgGroupBox8.TabStop = False
        Me.EfgGroupBox8.Text = "4. Activate/Deactivate"
        '
        'CHK_IncludeShear
        '
        Me.CHK_IncludeShear.Id = "102a7918-9c8d-459a-a2ce-8f21483f8243"
        Me.CHK_IncludeShear.Location = New System.Drawing.Point(9, 66)
        Me.CHK_IncludeShear.Name = "CHK_IncludeShear"
        Me.CHK_IncludeShear.Size = New System.Drawing.Size(233, 24)
        Me.CHK_IncludeShear.TabIndex = 6
        Me.CHK_IncludeShear.Text = "Include shear capacity in analysis"
        '
        'CHK_Active
        '
        Me.CHK_Active.Id = "663a7bd1-9949-4aec-8881-937a55f8c397"
        Me.CHK_Active.Location = New System.Drawing.Point(9, 16)
        Me.CHK_Active.Name = "CHK_Active"
        Me.CHK_Active.Size = New System.Drawing.Size(233, 26)
        Me.CHK_Active.TabIndex = 5
        Me.CHK_Active.Text = "Activate facing for this stage"
        '
        'CHK_Permanent
        '
        Me.CHK_Permanent.Id = "ecaa6cbf-ac55-46f7-8c03-75d0ddd4a569"
        Me.CHK_Permanent.Location = New System.Drawing.Point(9, 42)
        Me.CHK_Permanent.Name = "CHK_Permanent"
        Me.CHK_Permanent.Size = New System.Drawing.Size(233, 24)
        Me.CHK_Permanent.TabIndex = 4
        Me.CHK_Permanent.Text = "Facing is permanent"
        '
        'GRB_SlabSection
        '
        Me.GRB_SlabSection.Controls.Add(Me.BTN_EditSection)
        Me.GRB_SlabSection.Controls.Add(Me.CBX_Index)
        Me.GRB_SlabSection.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SlabSection.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_SlabSection.Location = New System.Drawing.Point(0, 106)
        Me.GRB_SlabSection.Name = "GRB_SlabSection"
        Me.GRB_SlabSection.Size = New System.Drawing.Size(245, 40)
        Me.GRB_SlabSection.TabIndex = 60
        Me.GRB_SlabSection.TabStop = False
        Me.GRB_SlabSection.Text = "3. Slab section used for facing"
        '
        'BTN_EditSection
        '
        Me.BTN_EditSection.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BTN_EditSection.Id = "a4752813-02eb-47f0-9310-bf4468411b80"
        Me.BTN_EditSection.Location = New System.Drawing.Point(139, 16)
        Me.BTN_EditSection.Name = "BTN_EditSection"
        Me.BTN_EditSection.Size = New System.Drawing.Size(103, 21)
        Me.BTN_EditSection.TabIndex = 1
        Me.BTN_EditSection.Text = "Edit"
        '
        'CBX_Index
        '
        Me.CBX_Index.Dock = System.Windows.Forms.DockStyle.Left
        Me.CBX_Index.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Index.FormattingEnabled = True
        Me.CBX_Index.Items.AddRange(New Object() {"Shotcrete"})
        Me.CBX_Index.Location = New System.Drawing.Point(3, 16)
        Me.CBX_Index.Name = "CBX_Index"
        Me.CBX_Index.Size = New System.Drawing.Size(136, 21)
        Me.CBX_Index.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_ReferenceSide)
        Me.GroupBox1.Controls.Add(Me.CBX_Type)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 43)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(245, 63)
        Me.GroupBox1.TabIndex = 59
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "2. Facing type"
        '
        'CHK_ReferenceSide
        '
        Me.CHK_ReferenceSide.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.CHK_ReferenceSide.Id = "e9c4aa80-e5a6-46cf-bda6-8e28b8e71d8c"
        Me.CHK_ReferenceSide.Location = New System.Drawing.Point(3, 40)
        Me.CHK_ReferenceSide.Name = "CHK_ReferenceSide"
        Me.CHK_ReferenceSide.Size = New System.Drawing.Size(239, 20)
        Me.CHK_ReferenceSide.TabIndex = 5
        Me.CHK_ReferenceSide.Text = "Front face is to the right side"
        '
        'CBX_Type
        '
        Me.CBX_Type.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Type.FormattingEnabled = True
        Me.CBX_Type.Items.AddRange(New Object() {"Shotcrete (uses concrete slab sections)"})
        Me.CBX_Type.Location = New System.Drawing.Point(3, 16)
        Me.CBX_Type.Name = "CBX_Type"
        Me.CBX_Type.Size = New System.Drawing.Size(239, 21)
        Me.CBX_Type.TabIndex = 0
        '
        'GRB_Name
        '
        Me.GRB_Name.Controls.Add(Me.TXT_Name)
        Me.GRB_Name.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_Name.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_Name.Location = New System.Drawing.Point(0, 0)
        Me.GRB_Name.Name = "GRB_Name"
        Me.GRB_Name.Size = New System.Drawing.Size(245, 43)
        Me.GRB_Name.TabIndex = 58
        Me.GRB_Name.TabStop = False
        Me.GRB_Name.Text = "1. Name"
        '
        'TXT_Name
        '
        Me.TXT_Name.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Name.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(239, 20)
        Me.TXT_Name.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PBX)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(488, 284)
        Me.Panel2.TabIndex = 57
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(502, 316)
        Me.TabControl1.TabIndex = 58
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.Panel2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(494, 290)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "A. Data"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.DGV)
        Me.TabPage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(494, 290)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "B. Results"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DGV
        '
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV.Location = New System.Drawing.Point(3, 3)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(488, 284)
        Me.DGV.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage3.Controls.Add(Me.DGV2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(494, 290)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "C. Results for this stage"
        '
        'DGV2
        '
        Me.DGV2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV2.Location = New System.Drawing.Point(0, 0)
        Me.DGV2.Name = "DGV2"
        Me.DGV2.Size = New System.Drawing.Size(494, 290)
        Me.DGV2.TabIndex = 1
        '
        'PBX
        '
        Me.PBX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBX.Location = New System.Drawing.Point(245, 0)
        Me.PBX.Name = "PBX"
        Me.PBX.Size = New System.Drawing.Size(243, 284)
        Me.PBX.TabIndex = 58
        Me.PBX.TabStop = False
        '
        'FRM_SoilNailFacing
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(502, 364)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SoilNailFacing"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Facing for soil nails (shotcrete or other)"
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.EfgGroupBox8.ResumeLayout(False)
        Me.GRB_SlabSection.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB_Name.ResumeLayout(False)
        Me.GRB_Name.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DGV2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GRB_SlabSection As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_EditSection As Elegant.Ui.Button
    Friend WithEvents CBX_Index As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Type As System.Windows.Forms.ComboBox
    Friend WithEvents GRB_Name As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents EfgGroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents CHK_Active As Elegant.Ui.CheckBox
    Friend WithEvents CHK_Permanent As Elegant.Ui.CheckBox
    Friend WithEvents CHK_ReferenceSide As Elegant.Ui.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents CHK_IncludeShear As Elegant.Ui.CheckBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DGV As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents DGV2 As System.Windows.Forms.DataGridView
    Friend WithEvents PBX As System.Windows.Forms.PictureBox
End Class
End Namespace
