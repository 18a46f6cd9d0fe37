Namespace DEEPEX2014
Partial Class FRM_ProjectExpenses
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents DGR_0 As System.Windows.Forms.DataGrid
    Friend WithEvents DGR_1 As System.Windows.Forms.DataGrid
    Friend WithEvents DGR_2 As System.Windows.Forms.DataGrid
    Friend WithEvents DGR_3 As System.Windows.Forms.DataGrid
    Friend WithEvents DGR_4 As System.Windows.Forms.DataGrid
    Friend WithEvents DGR_5 As System.Windows.Forms.DataGrid
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents BTN_Paste As System.Windows.Forms.Button
    Friend WithEvents BTN_Copy As System.Windows.Forms.Button
    Friend WithEvents BTN_AddFromFile As System.Windows.Forms.Button
    Friend WithEvents BTN_ImportFromFile As System.Windows.Forms.Button
    Friend WithEvents BTN_Export As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_ProjectExpenses))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.DGR_0 = New System.Windows.Forms.DataGrid
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.DGR_1 = New System.Windows.Forms.DataGrid
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.DGR_2 = New System.Windows.Forms.DataGrid
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.DGR_3 = New System.Windows.Forms.DataGrid
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.DGR_4 = New System.Windows.Forms.DataGrid
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.DGR_5 = New System.Windows.Forms.DataGrid
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.BTN_Export = New System.Windows.Forms.Button
        Me.BTN_AddFromFile = New System.Windows.Forms.Button
        Me.BTN_Paste = New System.Windows.Forms.Button
        Me.BTN_Copy = New System.Windows.Forms.Button
        Me.BTN_ImportFromFile = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.BTNCancel = New System.Windows.Forms.Button
        Me.BTNOk = New System.Windows.Forms.Button
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.DGR_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGR_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.DGR_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.DGR_3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        CType(Me.DGR_4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage6.SuspendLayout()
        CType(Me.DGR_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Location = New System.Drawing.Point(80, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(624, 352)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.DGR_0)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(616, 326)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General Expenses"
        '
        'DGR_0
        '
        Me.DGR_0.DataMember = ""
        Me.DGR_0.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGR_0.Location = New System.Drawing.Point(0, 0)
        Me.DGR_0.Name = "DGR_0"
        Me.DGR_0.Size = New System.Drawing.Size(620, 328)
        Me.DGR_0.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DGR_1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(616, 326)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Wall"
        '
        'DGR_1
        '
        Me.DGR_1.DataMember = ""
        Me.DGR_1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGR_1.Location = New System.Drawing.Point(-2, -1)
        Me.DGR_1.Name = "DGR_1"
        Me.DGR_1.Size = New System.Drawing.Size(620, 328)
        Me.DGR_1.TabIndex = 1
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.DGR_2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(616, 326)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Support"
        '
        'DGR_2
        '
        Me.DGR_2.DataMember = ""
        Me.DGR_2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGR_2.Location = New System.Drawing.Point(-2, -1)
        Me.DGR_2.Name = "DGR_2"
        Me.DGR_2.Size = New System.Drawing.Size(620, 328)
        Me.DGR_2.TabIndex = 1
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.DGR_3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(616, 326)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Excavation"
        '
        'DGR_3
        '
        Me.DGR_3.DataMember = ""
        Me.DGR_3.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGR_3.Location = New System.Drawing.Point(-2, -1)
        Me.DGR_3.Name = "DGR_3"
        Me.DGR_3.Size = New System.Drawing.Size(620, 328)
        Me.DGR_3.TabIndex = 1
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.DGR_4)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(616, 326)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Dewatering"
        '
        'DGR_4
        '
        Me.DGR_4.DataMember = ""
        Me.DGR_4.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGR_4.Location = New System.Drawing.Point(-2, -1)
        Me.DGR_4.Name = "DGR_4"
        Me.DGR_4.Size = New System.Drawing.Size(620, 328)
        Me.DGR_4.TabIndex = 1
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.DGR_5)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(616, 326)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Other"
        '
        'DGR_5
        '
        Me.DGR_5.DataMember = ""
        Me.DGR_5.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DGR_5.Location = New System.Drawing.Point(-2, -1)
        Me.DGR_5.Name = "DGR_5"
        Me.DGR_5.Size = New System.Drawing.Size(620, 328)
        Me.DGR_5.TabIndex = 1
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_Export)
        Me.GroupBox1.Controls.Add(Me.BTN_AddFromFile)
        Me.GroupBox1.Controls.Add(Me.BTN_Paste)
        Me.GroupBox1.Controls.Add(Me.BTN_Copy)
        Me.GroupBox1.Controls.Add(Me.BTN_ImportFromFile)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(80, 352)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Options"
        '
        'BTN_Export
        '
        Me.BTN_Export.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BTN_Export.Location = New System.Drawing.Point(8, 272)
        Me.BTN_Export.Name = "BTN_Export"
        Me.BTN_Export.Size = New System.Drawing.Size(64, 72)
        Me.BTN_Export.TabIndex = 6
        Me.BTN_Export.Text = "Export expenses to tab delimited .txt file"
        Me.BTN_Export.UseVisualStyleBackColor = False
        Me.BTN_Export.Visible = False
        '
        'BTN_AddFromFile
        '
        Me.BTN_AddFromFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTN_AddFromFile.Location = New System.Drawing.Point(8, 200)
        Me.BTN_AddFromFile.Name = "BTN_AddFromFile"
        Me.BTN_AddFromFile.Size = New System.Drawing.Size(64, 72)
        Me.BTN_AddFromFile.TabIndex = 5
        Me.BTN_AddFromFile.Text = "Add expenses from tab delimited .txt file"
        Me.BTN_AddFromFile.UseVisualStyleBackColor = False
        Me.BTN_AddFromFile.Visible = False
        '
        'BTN_Paste
        '
        Me.BTN_Paste.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BTN_Paste.Location = New System.Drawing.Point(8, 104)
        Me.BTN_Paste.Name = "BTN_Paste"
        Me.BTN_Paste.Size = New System.Drawing.Size(64, 32)
        Me.BTN_Paste.TabIndex = 4
        Me.BTN_Paste.Text = "Paste Expense"
        Me.BTN_Paste.UseVisualStyleBackColor = False
        '
        'BTN_Copy
        '
        Me.BTN_Copy.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BTN_Copy.Location = New System.Drawing.Point(8, 72)
        Me.BTN_Copy.Name = "BTN_Copy"
        Me.BTN_Copy.Size = New System.Drawing.Size(64, 32)
        Me.BTN_Copy.TabIndex = 3
        Me.BTN_Copy.Text = " Copy Expense"
        Me.BTN_Copy.UseVisualStyleBackColor = False
        '
        'BTN_ImportFromFile
        '
        Me.BTN_ImportFromFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTN_ImportFromFile.Location = New System.Drawing.Point(8, 136)
        Me.BTN_ImportFromFile.Name = "BTN_ImportFromFile"
        Me.BTN_ImportFromFile.Size = New System.Drawing.Size(64, 64)
        Me.BTN_ImportFromFile.TabIndex = 2
        Me.BTN_ImportFromFile.Text = "Import expense from .csv file"
        Me.BTN_ImportFromFile.UseVisualStyleBackColor = False
        Me.BTN_ImportFromFile.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Button1.Location = New System.Drawing.Point(8, 16)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(64, 56)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Sort Expenses by Date"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BTNCancel.Location = New System.Drawing.Point(656, 360)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(48, 24)
        Me.BTNCancel.TabIndex = 29
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BTNOk.Location = New System.Drawing.Point(592, 360)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(56, 24)
        Me.BTNOk.TabIndex = 28
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_ProjectExpenses
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(709, 389)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_ProjectExpenses"
        Me.ShowInTaskbar = False
        Me.Text = "Project Expenses"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.DGR_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DGR_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DGR_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.DGR_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        CType(Me.DGR_4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage6.ResumeLayout(False)
        CType(Me.DGR_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
