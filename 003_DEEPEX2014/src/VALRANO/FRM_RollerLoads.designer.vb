Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_RollerLoads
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_Import = New Elegant.Ui.Button()
        Me.RBTN_New1 = New Elegant.Ui.Button()
        Me.RBTN_Delete1 = New Elegant.Ui.Button()
        Me.LST_BPlates = New System.Windows.Forms.ListBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GRB = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CHK_IncludeInStage = New System.Windows.Forms.CheckBox()
        Me.Label1 = New Elegant.Ui.Label()
        Me.CBX_METHOD = New System.Windows.Forms.ComboBox()
        Me.LAB_F1 = New System.Windows.Forms.Label()
        Me.TXT_W = New System.Windows.Forms.TextBox()
        Me.Label3 = New Elegant.Ui.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_Width = New System.Windows.Forms.TextBox()
        Me.Label2 = New Elegant.Ui.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_X1 = New System.Windows.Forms.TextBox()
        Me.Lbl_Ec = New Elegant.Ui.Label()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.Label5 = New Elegant.Ui.Label()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GRB.SuspendLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_Import)
        Me.GroupBox1.Controls.Add(Me.RBTN_New1)
        Me.GroupBox1.Controls.Add(Me.RBTN_Delete1)
        Me.GroupBox1.Controls.Add(Me.LST_BPlates)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Left
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(125, 306)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Roller Loads"
        '
        'BTN_Import
        '
        Me.BTN_Import.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BTN_Import.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BTN_Import.Id = "3b029437-54b3-4938-b806-7d4b57c5d3c7"
        Me.BTN_Import.Location = New System.Drawing.Point(3, 196)
        Me.BTN_Import.Name = "BTN_Import"
        Me.BTN_Import.Size = New System.Drawing.Size(119, 43)
        Me.BTN_Import.TabIndex = 53
        Me.BTN_Import.Text = "Import from database"
        Me.BTN_Import.WordWrap = True
        '
        'RBTN_New1
        '
        Me.RBTN_New1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_New1.Id = "b721d732-4fac-49b9-80d8-46dd85b1b088"
        Me.RBTN_New1.Location = New System.Drawing.Point(3, 239)
        Me.RBTN_New1.Name = "RBTN_New1"
        Me.RBTN_New1.Size = New System.Drawing.Size(119, 32)
        Me.RBTN_New1.TabIndex = 51
        Me.RBTN_New1.Text = "Add New Compaction Roller Load"
        Me.RBTN_New1.WordWrap = True
        '
        'RBTN_Delete1
        '
        Me.RBTN_Delete1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.RBTN_Delete1.Enabled = False
        Me.RBTN_Delete1.Id = "2899659e-c763-4a53-a6d0-4371a2199241"
        Me.RBTN_Delete1.Location = New System.Drawing.Point(3, 271)
        Me.RBTN_Delete1.Name = "RBTN_Delete1"
        Me.RBTN_Delete1.Size = New System.Drawing.Size(119, 32)
        Me.RBTN_Delete1.TabIndex = 52
        Me.RBTN_Delete1.Text = "Delete Selected Load"
        Me.RBTN_Delete1.WordWrap = True
        '
        'LST_BPlates
        '
        Me.LST_BPlates.FormattingEnabled = True
        Me.LST_BPlates.Location = New System.Drawing.Point(2, 16)
        Me.LST_BPlates.Name = "LST_BPlates"
        Me.LST_BPlates.Size = New System.Drawing.Size(119, 173)
        Me.LST_BPlates.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 306)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(520, 48)
        Me.Panel1.TabIndex = 4
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Id = "8cd4d2a7-0613-40df-9e1c-d6e9f622d46b"
        Me.BTNCancel.Location = New System.Drawing.Point(428, 10)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 29)
        Me.BTNCancel.TabIndex = 62
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Id = "389643d8-a7cd-4d4b-ba62-fa9b1507fa93"
        Me.BTNOk.Location = New System.Drawing.Point(347, 10)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(67, 29)
        Me.BTNOk.TabIndex = 61
        Me.BTNOk.Text = "OK"
        '
        'GRB
        '
        Me.GRB.Controls.Add(Me.TXT_Name)
        Me.GRB.Controls.Add(Me.Label5)
        Me.GRB.Controls.Add(Me.Label4)
        Me.GRB.Controls.Add(Me.CHK_IncludeInStage)
        Me.GRB.Controls.Add(Me.Label1)
        Me.GRB.Controls.Add(Me.CBX_METHOD)
        Me.GRB.Controls.Add(Me.LAB_F1)
        Me.GRB.Controls.Add(Me.TXT_W)
        Me.GRB.Controls.Add(Me.Label3)
        Me.GRB.Controls.Add(Me.LAB_L2)
        Me.GRB.Controls.Add(Me.TXT_Width)
        Me.GRB.Controls.Add(Me.Label2)
        Me.GRB.Controls.Add(Me.LAB_L1)
        Me.GRB.Controls.Add(Me.TXT_X1)
        Me.GRB.Controls.Add(Me.Lbl_Ec)
        Me.GRB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB.Enabled = False
        Me.GRB.Location = New System.Drawing.Point(125, 0)
        Me.GRB.Name = "GRB"
        Me.GRB.Size = New System.Drawing.Size(395, 306)
        Me.GRB.TabIndex = 5
        Me.GRB.TabStop = False
        Me.GRB.Text = "Compaction Roller Data"
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label4.Location = New System.Drawing.Point(3, 265)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(389, 38)
        Me.Label4.TabIndex = 102
        Me.Label4.Text = "Compaction stresses are added to earth pressures in limit-equilibrium approach an" & _
    "d as external loads in non-linear analysis."
        '
        'CHK_IncludeInStage
        '
        Me.CHK_IncludeInStage.AutoSize = True
        Me.CHK_IncludeInStage.Location = New System.Drawing.Point(104, 156)
        Me.CHK_IncludeInStage.Name = "CHK_IncludeInStage"
        Me.CHK_IncludeInStage.Size = New System.Drawing.Size(160, 17)
        Me.CHK_IncludeInStage.TabIndex = 101
        Me.CHK_IncludeInStage.Text = "Include load in current stage"
        Me.CHK_IncludeInStage.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(24, 131)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 16)
        Me.Label1.TabIndex = 100
        Me.Label1.Text = "Method"
        Me.Label1.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_METHOD
        '
        Me.CBX_METHOD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_METHOD.FormattingEnabled = True
        Me.CBX_METHOD.Items.AddRange(New Object() {"Duncan-Seed 1986"})
        Me.CBX_METHOD.Location = New System.Drawing.Point(104, 129)
        Me.CBX_METHOD.Name = "CBX_METHOD"
        Me.CBX_METHOD.Size = New System.Drawing.Size(176, 21)
        Me.CBX_METHOD.TabIndex = 99
        '
        'LAB_F1
        '
        Me.LAB_F1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_F1.Location = New System.Drawing.Point(287, 107)
        Me.LAB_F1.Name = "LAB_F1"
        Me.LAB_F1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_F1.TabIndex = 98
        Me.LAB_F1.Text = "in"
        '
        'TXT_W
        '
        Me.TXT_W.Location = New System.Drawing.Point(222, 104)
        Me.TXT_W.Name = "TXT_W"
        Me.TXT_W.Size = New System.Drawing.Size(59, 20)
        Me.TXT_W.TabIndex = 97
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(82, 106)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(137, 16)
        Me.Label3.TabIndex = 96
        Me.Label3.Text = "Roller Weight"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_L2.Location = New System.Drawing.Point(287, 81)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L2.TabIndex = 95
        Me.LAB_L2.Text = "in"
        '
        'TXT_Width
        '
        Me.TXT_Width.Location = New System.Drawing.Point(222, 78)
        Me.TXT_Width.Name = "TXT_Width"
        Me.TXT_Width.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Width.TabIndex = 94
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(82, 80)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(137, 16)
        Me.Label2.TabIndex = 93
        Me.Label2.Text = "Roller width"
        Me.Label2.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L1
        '
        Me.LAB_L1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_L1.Location = New System.Drawing.Point(287, 55)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(24, 16)
        Me.LAB_L1.TabIndex = 92
        Me.LAB_L1.Text = "in"
        '
        'TXT_X1
        '
        Me.TXT_X1.Location = New System.Drawing.Point(222, 52)
        Me.TXT_X1.Name = "TXT_X1"
        Me.TXT_X1.Size = New System.Drawing.Size(59, 20)
        Me.TXT_X1.TabIndex = 91
        '
        'Lbl_Ec
        '
        Me.Lbl_Ec.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Lbl_Ec.Location = New System.Drawing.Point(82, 54)
        Me.Lbl_Ec.Name = "Lbl_Ec"
        Me.Lbl_Ec.Size = New System.Drawing.Size(137, 16)
        Me.Lbl_Ec.TabIndex = 90
        Me.Lbl_Ec.Text = "Distance closest to wall"
        Me.Lbl_Ec.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(221, 26)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(59, 20)
        Me.TXT_Name.TabIndex = 104
        '
        'Label5
        '
        Me.Label5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(81, 28)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(137, 16)
        Me.Label5.TabIndex = 103
        Me.Label5.Text = "Name"
        Me.Label5.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_RollerLoads
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(520, 354)
        Me.Controls.Add(Me.GRB)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_RollerLoads"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Compaction Roller Loads"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GRB.ResumeLayout(False)
        Me.GRB.PerformLayout()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents BTN_Import As Elegant.Ui.Button
    Friend WithEvents RBTN_New1 As Elegant.Ui.Button
    Friend WithEvents RBTN_Delete1 As Elegant.Ui.Button
    Friend WithEvents LST_BPlates As System.Windows.Forms.ListBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents GRB As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents CBX_METHOD As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_F1 As System.Windows.Forms.Label
    Friend WithEvents TXT_W As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Width As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As Elegant.Ui.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_X1 As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Ec As Elegant.Ui.Label
    Friend WithEvents CHK_IncludeInStage As System.Windows.Forms.CheckBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As Elegant.Ui.Label

End Class
End Namespace
