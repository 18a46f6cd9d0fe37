Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TimberSection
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
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LST_Struts = New System.Windows.Forms.ListBox()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.D_D = New System.Windows.Forms.Label()
        Me.TXT_D = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_B = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.D_bf = New System.Windows.Forms.Label()
        Me.TXT_A = New System.Windows.Forms.TextBox()
        Me.LAB_A1 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CBX_Grade = New System.Windows.Forms.ComboBox()
        Me.CBX_TimberMat = New System.Windows.Forms.ComboBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BTN_Recalc = New Elegant.Ui.Button()
        Me.BTN_RENAME_ALL = New Elegant.Ui.Button()
        Me.GroupBox9.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.Panel2)
        Me.GroupBox9.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox9.Controls.Add(Me.RBTN_New1)
        Me.GroupBox9.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox9.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(108, 316)
        Me.GroupBox9.TabIndex = 47
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Sections"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.LST_Struts)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(102, 233)
        Me.Panel2.TabIndex = 6
        '
        'LST_Struts
        '
        Me.LST_Struts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LST_Struts.Location = New System.Drawing.Point(0, 0)
        Me.LST_Struts.Name = "LST_Struts"
        Me.LST_Struts.Size = New System.Drawing.Size(102, 233)
        Me.LST_Struts.TabIndex = 0
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Id = "78623039-d475-4ae6-a431-0dd6978918fc"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 249)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(102, 32)
        Me.RBTN_Delete1.TabIndex = 5
        Me.RBTN_Delete1.Text = "Delete Selected Timber Section"
        Me.RBTN_Delete1.WordWrap = True
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "6cd88dd5-0dd2-49d7-b39e-547a51956ae4"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 281)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(102, 32)
        Me.RBTN_New1.TabIndex = 4
        Me.RBTN_New1.Text = "Add New Timber Section"
        Me.RBTN_New1.WordWrap = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTN_RENAME_ALL)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 316)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(442, 29)
        Me.Panel1.TabIndex = 48
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "0d0d3c95-fd86-4036-b2ab-b2dd101aa3d9"
        Me.BTNCancel.Location = New System.Drawing.Point(346, 2)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "45481772-d17a-4ffa-850d-8b32d3d0ef39"
        Me.BTNOk.Location = New System.Drawing.Point(255, 2)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_Name)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(108, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(334, 38)
        Me.GroupBox1.TabIndex = 49
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Name and material"
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(6, 15)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(252, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BTN_Recalc)
        Me.GroupBox2.Controls.Add(Me.D_D)
        Me.GroupBox2.Controls.Add(Me.TXT_D)
        Me.GroupBox2.Controls.Add(Me.LAB_L1)
        Me.GroupBox2.Controls.Add(Me.LAB_L2)
        Me.GroupBox2.Controls.Add(Me.TXT_B)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.D_bf)
        Me.GroupBox2.Controls.Add(Me.TXT_A)
        Me.GroupBox2.Controls.Add(Me.LAB_A1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(108, 38)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(334, 72)
        Me.GroupBox2.TabIndex = 50
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Dimensions"
        '
        'D_D
        '
        Me.D_D.Location = New System.Drawing.Point(10, 19)
        Me.D_D.Name = "D_D"
        Me.D_D.Size = New System.Drawing.Size(24, 16)
        Me.D_D.TabIndex = 30
        Me.D_D.Text = "D"
        Me.D_D.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_D
        '
        Me.TXT_D.Location = New System.Drawing.Point(34, 19)
        Me.TXT_D.Name = "TXT_D"
        Me.TXT_D.Size = New System.Drawing.Size(48, 20)
        Me.TXT_D.TabIndex = 31
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(82, 19)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L1.TabIndex = 32
        Me.LAB_L1.Text = "in"
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(82, 43)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_L2.TabIndex = 38
        Me.LAB_L2.Text = "in"
        '
        'TXT_B
        '
        Me.TXT_B.Location = New System.Drawing.Point(34, 43)
        Me.TXT_B.Name = "TXT_B"
        Me.TXT_B.Size = New System.Drawing.Size(48, 20)
        Me.TXT_B.TabIndex = 37
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(124, 19)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 16)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "A"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'D_bf
        '
        Me.D_bf.Location = New System.Drawing.Point(10, 43)
        Me.D_bf.Name = "D_bf"
        Me.D_bf.Size = New System.Drawing.Size(24, 16)
        Me.D_bf.TabIndex = 36
        Me.D_bf.Text = "B"
        Me.D_bf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_A
        '
        Me.TXT_A.Location = New System.Drawing.Point(142, 19)
        Me.TXT_A.Name = "TXT_A"
        Me.TXT_A.Size = New System.Drawing.Size(48, 20)
        Me.TXT_A.TabIndex = 34
        '
        'LAB_A1
        '
        Me.LAB_A1.Location = New System.Drawing.Point(191, 19)
        Me.LAB_A1.Name = "LAB_A1"
        Me.LAB_A1.Size = New System.Drawing.Size(49, 16)
        Me.LAB_A1.TabIndex = 35
        Me.LAB_A1.Text = "in^2"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.CBX_Grade)
        Me.GroupBox3.Controls.Add(Me.CBX_TimberMat)
        Me.GroupBox3.Controls.Add(Me.Label44)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(108, 110)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(334, 206)
        Me.GroupBox3.TabIndex = 51
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "3. Materials"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(13, 46)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(123, 18)
        Me.Label1.TabIndex = 40
        Me.Label1.Text = "Grade"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Grade
        '
        Me.CBX_Grade.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Grade.FormattingEnabled = True
        Me.CBX_Grade.Items.AddRange(New Object() {"Select Structural", "No. 1", "No. 2"})
        Me.CBX_Grade.Location = New System.Drawing.Point(140, 46)
        Me.CBX_Grade.Name = "CBX_Grade"
        Me.CBX_Grade.Size = New System.Drawing.Size(173, 21)
        Me.CBX_Grade.TabIndex = 39
        '
        'CBX_TimberMat
        '
        Me.CBX_TimberMat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TimberMat.FormattingEnabled = True
        Me.CBX_TimberMat.Location = New System.Drawing.Point(140, 19)
        Me.CBX_TimberMat.Name = "CBX_TimberMat"
        Me.CBX_TimberMat.Size = New System.Drawing.Size(173, 21)
        Me.CBX_TimberMat.TabIndex = 37
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(13, 20)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(123, 18)
        Me.Label44.TabIndex = 38
        Me.Label44.Text = "Timber Material"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BTN_Recalc
        '
        Me.BTN_Recalc.Id = "5ef1b685-9069-4e32-a134-eeffa890dfa2"
        Me.BTN_Recalc.Location = New System.Drawing.Point(225, 19)
        Me.BTN_Recalc.Name = "BTN_Recalc"
        Me.BTN_Recalc.Size = New System.Drawing.Size(75, 23)
        Me.BTN_Recalc.TabIndex = 44
        Me.BTN_Recalc.Text = "Recalc"
        '
        'BTN_RENAME_ALL
        '
        Me.BTN_RENAME_ALL.Id = "3fbe16cf-6739-4f4c-97be-0cd90c23227b"
        Me.BTN_RENAME_ALL.Location = New System.Drawing.Point(3, 3)
        Me.BTN_RENAME_ALL.Name = "BTN_RENAME_ALL"
        Me.BTN_RENAME_ALL.Size = New System.Drawing.Size(139, 23)
        Me.BTN_RENAME_ALL.TabIndex = 45
        Me.BTN_RENAME_ALL.Text = "Rename all"
        '
        'FRM_TimberSection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(442, 345)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TimberSection"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Timber Section Data"
        Me.GroupBox9.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LST_Struts As System.Windows.Forms.ListBox
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents D_D As System.Windows.Forms.Label
    Friend WithEvents TXT_D As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents TXT_B As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents D_bf As System.Windows.Forms.Label
    Friend WithEvents TXT_A As System.Windows.Forms.TextBox
    Friend WithEvents LAB_A1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_TimberMat As System.Windows.Forms.ComboBox
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CBX_Grade As System.Windows.Forms.ComboBox
    Friend WithEvents BTN_Recalc As Elegant.Ui.Button
    Friend WithEvents BTN_RENAME_ALL As Elegant.Ui.Button
End Class
End Namespace
