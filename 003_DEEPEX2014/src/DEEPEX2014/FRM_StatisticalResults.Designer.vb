Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_StatisticalResults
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GRB_SUMMARY = New System.Windows.Forms.GroupBox()
        Me.TXT_Summary = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.LST_DISTRIBUTION = New System.Windows.Forms.ListBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CBX_ResultType = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBX_SET = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.BTN_Regen = New Elegant.Ui.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Percent = New System.Windows.Forms.TextBox()
        Me.Button1 = New Elegant.Ui.Button()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.brep221 = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.SPLT_GRAPHS = New Elegant.Ui.SplitContainer()
        Me.PBX_STAT = New System.Windows.Forms.PictureBox()
        Me.PBB_ELEV = New System.Windows.Forms.PictureBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.CBX_SOIL_TYPES = New System.Windows.Forms.ComboBox()
        Me.CBX_SETS2 = New System.Windows.Forms.ComboBox()
        Me.CBX_DesignSection = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DGV_RES = New System.Windows.Forms.DataGridView()
        Me.CBX_Boring = New System.Windows.Forms.ComboBox()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_SUMMARY.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SPLT_GRAPHS.Panel1.SuspendLayout()
        Me.SPLT_GRAPHS.Panel2.SuspendLayout()
        Me.SPLT_GRAPHS.SuspendLayout()
        CType(Me.PBX_STAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBB_ELEV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGV_RES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GRB_SUMMARY)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.GroupBox6)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(242, 648)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Results to View"
        '
        'GRB_SUMMARY
        '
        Me.GRB_SUMMARY.Controls.Add(Me.TXT_Summary)
        Me.GRB_SUMMARY.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_SUMMARY.Location = New System.Drawing.Point(3, 296)
        Me.GRB_SUMMARY.Name = "GRB_SUMMARY"
        Me.GRB_SUMMARY.Size = New System.Drawing.Size(236, 230)
        Me.GRB_SUMMARY.TabIndex = 3
        Me.GRB_SUMMARY.TabStop = False
        Me.GRB_SUMMARY.Text = "4. Summary Results"
        '
        'TXT_Summary
        '
        Me.TXT_Summary.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TXT_Summary.Location = New System.Drawing.Point(3, 16)
        Me.TXT_Summary.Multiline = True
        Me.TXT_Summary.Name = "TXT_Summary"
        Me.TXT_Summary.ReadOnly = True
        Me.TXT_Summary.Size = New System.Drawing.Size(230, 211)
        Me.TXT_Summary.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LST_DISTRIBUTION)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(3, 116)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(236, 180)
        Me.GroupBox4.TabIndex = 2
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "3. Distribution Sets (select to view graph)"
        '
        'LST_DISTRIBUTION
        '
        Me.LST_DISTRIBUTION.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_DISTRIBUTION.FormattingEnabled = True
        Me.LST_DISTRIBUTION.Location = New System.Drawing.Point(3, 16)
        Me.LST_DISTRIBUTION.Name = "LST_DISTRIBUTION"
        Me.LST_DISTRIBUTION.Size = New System.Drawing.Size(230, 161)
        Me.LST_DISTRIBUTION.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CBX_ResultType)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(3, 65)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(236, 51)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "2. Result Type"
        '
        'CBX_ResultType
        '
        Me.CBX_ResultType.Dock = System.Windows.Forms.DockStyle.Top
        Me.CBX_ResultType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ResultType.FormattingEnabled = True
        Me.CBX_ResultType.Location = New System.Drawing.Point(3, 16)
        Me.CBX_ResultType.Name = "CBX_ResultType"
        Me.CBX_ResultType.Size = New System.Drawing.Size(230, 21)
        Me.CBX_ResultType.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CBX_SET)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(3, 16)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(236, 49)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "1. Select Set"
        '
        'CBX_SET
        '
        Me.CBX_SET.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CBX_SET.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SET.FormattingEnabled = True
        Me.CBX_SET.Location = New System.Drawing.Point(3, 16)
        Me.CBX_SET.Name = "CBX_SET"
        Me.CBX_SET.Size = New System.Drawing.Size(230, 21)
        Me.CBX_SET.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.BTN_Regen)
        Me.GroupBox6.Controls.Add(Me.Label2)
        Me.GroupBox6.Controls.Add(Me.Label1)
        Me.GroupBox6.Controls.Add(Me.TXT_Percent)
        Me.GroupBox6.Controls.Add(Me.Button1)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox6.Location = New System.Drawing.Point(3, 526)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(236, 119)
        Me.GroupBox6.TabIndex = 4
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "5. Adjust or Pass to soil type"
        '
        'BTN_Regen
        '
        Me.BTN_Regen.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Regen.Id = "ff7a1d4e-48c3-468b-8cf7-53aabb77f4e0"
        Me.BTN_Regen.Location = New System.Drawing.Point(3, 45)
        Me.BTN_Regen.Name = "BTN_Regen"
        Me.BTN_Regen.Size = New System.Drawing.Size(230, 42)
        Me.BTN_Regen.TabIndex = 48
        Me.BTN_Regen.Text = "Determine new design value based on lower bound percentage"
        Me.BTN_Regen.WordWrap = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(209, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 13)
        Me.Label2.TabIndex = 47
        Me.Label2.Text = "%"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(15, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 20)
        Me.Label1.TabIndex = 46
        Me.Label1.Text = "Lower bound"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Percent
        '
        Me.TXT_Percent.Location = New System.Drawing.Point(141, 19)
        Me.TXT_Percent.Name = "TXT_Percent"
        Me.TXT_Percent.Size = New System.Drawing.Size(67, 20)
        Me.TXT_Percent.TabIndex = 45
        '
        'Button1
        '
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Id = "f8daaca4-3ad5-4305-b9e7-8cf655fe9edd"
        Me.Button1.Location = New System.Drawing.Point(3, 87)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(230, 29)
        Me.Button1.TabIndex = 44
        Me.Button1.Text = "Pass value to soil type"
        Me.Button1.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.brep221)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 648)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1124, 29)
        Me.Panel1.TabIndex = 48
        Me.Panel1.Text = "Panel1"
        '
        'brep221
        '
        Me.brep221.Dock = System.Windows.Forms.DockStyle.Left
        Me.brep221.Id = "65073ebd-3390-42bf-b519-2301e06ed3fa"
        Me.brep221.Location = New System.Drawing.Point(0, 0)
        Me.brep221.Name = "brep221"
        Me.brep221.Size = New System.Drawing.Size(236, 29)
        Me.brep221.TabIndex = 44
        Me.brep221.Text = "Preview Report"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "73936dc5-4f2d-4b16-9bc1-d2102d01bde4"
        Me.BTNOk.Location = New System.Drawing.Point(1049, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(242, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(882, 648)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.SPLT_GRAPHS)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(874, 622)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "4.1 Graphs"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'SPLT_GRAPHS
        '
        Me.SPLT_GRAPHS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SPLT_GRAPHS.Id = "0a53bf06-a989-47d8-a8c1-395025330ed5"
        Me.SPLT_GRAPHS.Location = New System.Drawing.Point(3, 3)
        Me.SPLT_GRAPHS.Name = "SPLT_GRAPHS"
        Me.SPLT_GRAPHS.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SPLT_GRAPHS.Panel1
        '
        Me.SPLT_GRAPHS.Panel1.Controls.Add(Me.PBX_STAT)
        '
        'SPLT_GRAPHS.Panel2
        '
        Me.SPLT_GRAPHS.Panel2.Controls.Add(Me.PBB_ELEV)
        Me.SPLT_GRAPHS.Panel2.Controls.Add(Me.GroupBox5)
        Me.SPLT_GRAPHS.Panel2MinSize = 0
        Me.SPLT_GRAPHS.Size = New System.Drawing.Size(868, 616)
        Me.SPLT_GRAPHS.SplitterDistance = 308
        Me.SPLT_GRAPHS.TabIndex = 0
        '
        'PBX_STAT
        '
        Me.PBX_STAT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBX_STAT.Location = New System.Drawing.Point(0, 0)
        Me.PBX_STAT.Name = "PBX_STAT"
        Me.PBX_STAT.Size = New System.Drawing.Size(868, 308)
        Me.PBX_STAT.TabIndex = 0
        Me.PBX_STAT.TabStop = False
        '
        'PBB_ELEV
        '
        Me.PBB_ELEV.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBB_ELEV.Location = New System.Drawing.Point(0, 42)
        Me.PBB_ELEV.Name = "PBB_ELEV"
        Me.PBB_ELEV.Size = New System.Drawing.Size(868, 262)
        Me.PBB_ELEV.TabIndex = 0
        Me.PBB_ELEV.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.CBX_Boring)
        Me.GroupBox5.Controls.Add(Me.CBX_SOIL_TYPES)
        Me.GroupBox5.Controls.Add(Me.CBX_SETS2)
        Me.GroupBox5.Controls.Add(Me.CBX_DesignSection)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox5.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(868, 42)
        Me.GroupBox5.TabIndex = 1
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Viewing filters"
        '
        'CBX_SOIL_TYPES
        '
        Me.CBX_SOIL_TYPES.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SOIL_TYPES.FormattingEnabled = True
        Me.CBX_SOIL_TYPES.Location = New System.Drawing.Point(550, 15)
        Me.CBX_SOIL_TYPES.Name = "CBX_SOIL_TYPES"
        Me.CBX_SOIL_TYPES.Size = New System.Drawing.Size(148, 21)
        Me.CBX_SOIL_TYPES.TabIndex = 3
        '
        'CBX_SETS2
        '
        Me.CBX_SETS2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SETS2.FormattingEnabled = True
        Me.CBX_SETS2.Location = New System.Drawing.Point(394, 15)
        Me.CBX_SETS2.Name = "CBX_SETS2"
        Me.CBX_SETS2.Size = New System.Drawing.Size(148, 21)
        Me.CBX_SETS2.TabIndex = 2
        '
        'CBX_DesignSection
        '
        Me.CBX_DesignSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_DesignSection.FormattingEnabled = True
        Me.CBX_DesignSection.Location = New System.Drawing.Point(3, 16)
        Me.CBX_DesignSection.Name = "CBX_DesignSection"
        Me.CBX_DesignSection.Size = New System.Drawing.Size(189, 21)
        Me.CBX_DesignSection.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DGV_RES)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(874, 622)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "4.2 Tables"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DGV_RES
        '
        Me.DGV_RES.AllowUserToAddRows = False
        Me.DGV_RES.AllowUserToDeleteRows = False
        Me.DGV_RES.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_RES.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGV_RES.Location = New System.Drawing.Point(3, 3)
        Me.DGV_RES.Name = "DGV_RES"
        Me.DGV_RES.Size = New System.Drawing.Size(868, 616)
        Me.DGV_RES.TabIndex = 0
        '
        'CBX_Boring
        '
        Me.CBX_Boring.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Boring.FormattingEnabled = True
        Me.CBX_Boring.Location = New System.Drawing.Point(198, 15)
        Me.CBX_Boring.Name = "CBX_Boring"
        Me.CBX_Boring.Size = New System.Drawing.Size(189, 21)
        Me.CBX_Boring.TabIndex = 4
        '
        'FRM_StatisticalResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1124, 677)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "FRM_StatisticalResults"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Statistical Results"
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB_SUMMARY.ResumeLayout(False)
        Me.GRB_SUMMARY.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.SPLT_GRAPHS.Panel1.ResumeLayout(False)
        Me.SPLT_GRAPHS.Panel2.ResumeLayout(False)
        Me.SPLT_GRAPHS.ResumeLayout(False)
        CType(Me.PBX_STAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBB_ELEV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGV_RES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_SET As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_ResultType As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents LST_DISTRIBUTION As System.Windows.Forms.ListBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GRB_SUMMARY As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Summary As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Regen As Elegant.Ui.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Percent As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As Elegant.Ui.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DGV_RES As System.Windows.Forms.DataGridView
    Friend WithEvents SPLT_GRAPHS As Elegant.Ui.SplitContainer
    Friend WithEvents PBX_STAT As System.Windows.Forms.PictureBox
    Friend WithEvents PBB_ELEV As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_SOIL_TYPES As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_SETS2 As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_DesignSection As System.Windows.Forms.ComboBox
    Friend WithEvents brep221 As Elegant.Ui.Button
    Friend WithEvents CBX_Boring As System.Windows.Forms.ComboBox
End Class
End Namespace
