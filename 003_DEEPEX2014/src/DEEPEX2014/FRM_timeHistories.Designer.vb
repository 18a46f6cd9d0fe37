Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_timeHistories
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
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_trig_phi = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_trig_f = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_trig_A = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.BTN_ngaImport = New Elegant.Ui.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.BTN_deletePoint = New Elegant.Ui.Button()
        Me.DGV_data = New System.Windows.Forms.DataGridView()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_X = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BTN_addPoint = New Elegant.Ui.Button()
        Me.CVP_Multiplier = New correlationControl.CorrelationValuePicker()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.CBX_THistType = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LST_Records = New System.Windows.Forms.ListBox()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_THtype = New Elegant.Ui.Button()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox3.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DGV_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TabControl1)
        Me.GroupBox3.Controls.Add(Me.CVP_Multiplier)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(211, 0)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox3.Size = New System.Drawing.Size(1021, 617)
        Me.GroupBox3.TabIndex = 74
        Me.GroupBox3.TabStop = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(4, 88)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(346, 525)
        Me.TabControl1.TabIndex = 73
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.TXT_trig_phi)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.TXT_trig_f)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.TXT_trig_A)
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage1.Size = New System.Drawing.Size(338, 496)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Trigonometric"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(43, 130)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(141, 17)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "F(t)=A*sin(2 π f t+φο)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 94)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(147, 17)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Phase angle φο (rad):"
        '
        'TXT_trig_phi
        '
        Me.TXT_trig_phi.Location = New System.Drawing.Point(160, 90)
        Me.TXT_trig_phi.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TXT_trig_phi.Name = "TXT_trig_phi"
        Me.TXT_trig_phi.Size = New System.Drawing.Size(55, 22)
        Me.TXT_trig_phi.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 57)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(114, 17)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "frequency f (Ηz):"
        '
        'TXT_trig_f
        '
        Me.TXT_trig_f.Location = New System.Drawing.Point(131, 53)
        Me.TXT_trig_f.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TXT_trig_f.Name = "TXT_trig_f"
        Me.TXT_trig_f.Size = New System.Drawing.Size(84, 22)
        Me.TXT_trig_f.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(23, 21)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Amplitude A:"
        '
        'TXT_trig_A
        '
        Me.TXT_trig_A.Location = New System.Drawing.Point(131, 17)
        Me.TXT_trig_A.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TXT_trig_A.Name = "TXT_trig_A"
        Me.TXT_trig_A.Size = New System.Drawing.Size(84, 22)
        Me.TXT_trig_A.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.BTN_ngaImport)
        Me.TabPage2.Controls.Add(Me.Label6)
        Me.TabPage2.Controls.Add(Me.BTN_deletePoint)
        Me.TabPage2.Controls.Add(Me.DGV_data)
        Me.TabPage2.Controls.Add(Me.BTN_addPoint)
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TabPage2.Size = New System.Drawing.Size(338, 496)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "UserDefined"
        '
        'BTN_ngaImport
        '
        Me.BTN_ngaImport.Id = "8dbd1f05-b064-44b3-a612-a92f5d81b9ab"
        Me.BTN_ngaImport.Location = New System.Drawing.Point(171, 393)
        Me.BTN_ngaImport.Name = "BTN_ngaImport"
        Me.BTN_ngaImport.Size = New System.Drawing.Size(148, 27)
        Me.BTN_ngaImport.TabIndex = 31
        Me.BTN_ngaImport.Text = "Import NGA record"
        Me.BTN_ngaImport.WordWrap = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 439)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(258, 34)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = "*You can copy and paste the t,M values" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " from an excel spreadsheet file."
        '
        'BTN_deletePoint
        '
        Me.BTN_deletePoint.Id = "97a9348f-e865-4075-963e-2d0285a2364d"
        Me.BTN_deletePoint.Location = New System.Drawing.Point(17, 404)
        Me.BTN_deletePoint.Name = "BTN_deletePoint"
        Me.BTN_deletePoint.Size = New System.Drawing.Size(99, 27)
        Me.BTN_deletePoint.TabIndex = 29
        Me.BTN_deletePoint.Text = "Delete Point"
        Me.BTN_deletePoint.WordWrap = True
        '
        'DGV_data
        '
        Me.DGV_data.AllowUserToAddRows = False
        Me.DGV_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_NAME, Me.COL_X})
        Me.DGV_data.Location = New System.Drawing.Point(8, 7)
        Me.DGV_data.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.DGV_data.Name = "DGV_data"
        Me.DGV_data.RowHeadersWidth = 51
        Me.DGV_data.Size = New System.Drawing.Size(321, 366)
        Me.DGV_data.TabIndex = 1
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "time (sec)"
        Me.COL_NAME.MinimumWidth = 6
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_NAME.Width = 60
        '
        'COL_X
        '
        Me.COL_X.HeaderText = "Multiplier"
        Me.COL_X.MinimumWidth = 6
        Me.COL_X.Name = "COL_X"
        Me.COL_X.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_X.Width = 60
        '
        'BTN_addPoint
        '
        Me.BTN_addPoint.Id = "8a08e520-b6d5-4e63-be58-530f8c78aabb"
        Me.BTN_addPoint.Location = New System.Drawing.Point(15, 377)
        Me.BTN_addPoint.Name = "BTN_addPoint"
        Me.BTN_addPoint.Size = New System.Drawing.Size(101, 27)
        Me.BTN_addPoint.TabIndex = 28
        Me.BTN_addPoint.Text = "Add Point"
        Me.BTN_addPoint.WordWrap = True
        '
        'CVP_Multiplier
        '
        Me.CVP_Multiplier.CurveSelectorVisible = False
        Me.CVP_Multiplier.Dock = System.Windows.Forms.DockStyle.Right
        Me.CVP_Multiplier.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CVP_Multiplier.GraphTitle = ""
        Me.CVP_Multiplier.Location = New System.Drawing.Point(350, 88)
        Me.CVP_Multiplier.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.CVP_Multiplier.MinimumSize = New System.Drawing.Size(667, 492)
        Me.CVP_Multiplier.Name = "CVP_Multiplier"
        Me.CVP_Multiplier.Size = New System.Drawing.Size(667, 525)
        Me.CVP_Multiplier.SymbolSize = 5
        Me.CVP_Multiplier.TabIndex = 27
        Me.CVP_Multiplier.titleReadOnly = True
        Me.CVP_Multiplier.XAxisTitle = "time (sec)"
        Me.CVP_Multiplier.YAxisTitle = "Multiplier coefficient"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.CBX_THistType)
        Me.GroupBox4.Controls.Add(Me.Label2)
        Me.GroupBox4.Controls.Add(Me.TXT_Name)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox4.Location = New System.Drawing.Point(4, 19)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox4.Size = New System.Drawing.Size(1013, 69)
        Me.GroupBox4.TabIndex = 72
        Me.GroupBox4.TabStop = False
        '
        'CBX_THistType
        '
        Me.CBX_THistType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_THistType.FormattingEnabled = True
        Me.CBX_THistType.Items.AddRange(New Object() {"Trigonometric", "User Defined"})
        Me.CBX_THistType.Location = New System.Drawing.Point(461, 27)
        Me.CBX_THistType.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CBX_THistType.Name = "CBX_THistType"
        Me.CBX_THistType.Size = New System.Drawing.Size(160, 24)
        Me.CBX_THistType.TabIndex = 74
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 31)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 20)
        Me.Label2.TabIndex = 73
        Me.Label2.Text = "Record Name:"
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(176, 27)
        Me.TXT_Name.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(260, 22)
        Me.TXT_Name.TabIndex = 72
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.GroupBox2.Controls.Add(Me.LST_Records)
        Me.GroupBox2.Controls.Add(Me.RBTN_New1)
        Me.GroupBox2.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox2.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox2.Size = New System.Drawing.Size(211, 617)
        Me.GroupBox2.TabIndex = 73
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Multiplier Records"
        '
        'LST_Records
        '
        Me.LST_Records.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Records.ItemHeight = 16
        Me.LST_Records.Location = New System.Drawing.Point(4, 19)
        Me.LST_Records.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.LST_Records.Name = "LST_Records"
        Me.LST_Records.Size = New System.Drawing.Size(203, 516)
        Me.LST_Records.TabIndex = 5
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "d50993f5-29e5-4c62-9818-dfc6601c22db"
        Me.RBTN_New1.Location = New System.Drawing.Point(4, 535)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(203, 39)
        Me.RBTN_New1.TabIndex = 6
        Me.RBTN_New1.Text = "Add New Record"
        Me.RBTN_New1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "0d37e22e-c28e-482c-a12c-218843c5b6ab"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(4, 574)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(203, 39)
        Me.RBTN_Delete1.TabIndex = 7
        Me.RBTN_Delete1.Text = "Delete Existing record"
        Me.RBTN_Delete1.WordWrap = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_THtype)
        Me.GroupBox1.Controls.Add(Me.BTNCancel)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(0, 617)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.GroupBox1.Size = New System.Drawing.Size(1232, 57)
        Me.GroupBox1.TabIndex = 72
        Me.GroupBox1.TabStop = False
        '
        'CBX_THtype
        '
        Me.CBX_THtype.Id = "7ec45c4f-bac0-407a-b9be-79074b2836d3"
        Me.CBX_THtype.Location = New System.Drawing.Point(1028, 20)
        Me.CBX_THtype.Name = "CBX_THtype"
        Me.CBX_THtype.Size = New System.Drawing.Size(100, 33)
        Me.CBX_THtype.TabIndex = 70
        Me.CBX_THtype.Text = "OK"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "365db2e0-da42-4c01-aab0-ebcd9deb150f"
        Me.BTNCancel.Location = New System.Drawing.Point(912, 20)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(100, 33)
        Me.BTNCancel.TabIndex = 71
        Me.BTNCancel.Text = "Cancel"
        '
        'FRM_timeHistories
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1232, 674)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.Name = "FRM_timeHistories"
        Me.ShowIcon = False
        Me.Text = "Time histories"
        Me.GroupBox3.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.DGV_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents BTN_deletePoint As Elegant.Ui.Button
    Friend WithEvents BTN_addPoint As Elegant.Ui.Button
    Friend WithEvents CVP_Multiplier As correlationControl.CorrelationValuePicker
    Friend WithEvents DGV_data As DataGridView
    Friend WithEvents COL_NAME As DataGridViewTextBoxColumn
    Friend WithEvents COL_X As DataGridViewTextBoxColumn
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents TXT_Name As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents LST_Records As ListBox
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CBX_THtype As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents CBX_THistType As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_trig_f As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents TXT_trig_A As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents TXT_trig_phi As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents BTN_ngaImport As Elegant.Ui.Button
End Class
End Namespace
