Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SubwayOperationGeneral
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PAN_DES_LIFE = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_DesignLife = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_CalcMethod = New System.Windows.Forms.ComboBox()
        Me.GRB_SelectProf = New System.Windows.Forms.GroupBox()
        Me.BTN_EditProf = New Elegant.Ui.Button()
        Me.CBX_OpProfile = New System.Windows.Forms.ComboBox()
        Me.GRB_3 = New System.Windows.Forms.GroupBox()
        Me.BTN_DeleteOP = New Elegant.Ui.Button()
        Me.BTN_AddNewOP = New Elegant.Ui.Button()
        Me.DGV = New System.Windows.Forms.DataGridView()
        Me.COL_NAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_EDIT = New System.Windows.Forms.DataGridViewButtonColumn()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.BTN_RidershipProfEdit = New Elegant.Ui.Button()
        Me.CBX_RiderShipResponseProf = New System.Windows.Forms.ComboBox()
        Me.GRB_RailSpeedProf = New System.Windows.Forms.GroupBox()
        Me.BTN_RAILSPEEDPROF_EDIT = New Elegant.Ui.Button()
        Me.CBX_RailSpeedOperational = New System.Windows.Forms.ComboBox()
        Me.BTN_RailSpeedProfAdd = New Elegant.Ui.Button()
        Me.Panel1.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.PAN_DES_LIFE.SuspendLayout()
        Me.GRB_SelectProf.SuspendLayout()
        Me.GRB_3.SuspendLayout()
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GRB_RailSpeedProf.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 421)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(800, 29)
        Me.Panel1.TabIndex = 62
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "65591139-9230-462f-8a41-915d0e20583a"
        Me.BTNOk.Location = New System.Drawing.Point(624, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 29)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(699, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(26, 29)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "ef869469-7a9f-4573-a90b-fc4cca9bbcd3"
        Me.BTNCancel.Location = New System.Drawing.Point(725, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 29)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PAN_DES_LIFE)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.CBX_CalcMethod)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(800, 80)
        Me.GroupBox3.TabIndex = 67
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "1. Select Analysis Method"
        '
        'PAN_DES_LIFE
        '
        Me.PAN_DES_LIFE.Controls.Add(Me.Label1)
        Me.PAN_DES_LIFE.Controls.Add(Me.TXT_DesignLife)
        Me.PAN_DES_LIFE.Location = New System.Drawing.Point(8, 42)
        Me.PAN_DES_LIFE.Name = "PAN_DES_LIFE"
        Me.PAN_DES_LIFE.Size = New System.Drawing.Size(305, 32)
        Me.PAN_DES_LIFE.TabIndex = 67
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 17)
        Me.Label1.TabIndex = 66
        Me.Label1.Text = "Design Life"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_DesignLife
        '
        Me.TXT_DesignLife.Location = New System.Drawing.Point(110, 6)
        Me.TXT_DesignLife.Name = "TXT_DesignLife"
        Me.TXT_DesignLife.Size = New System.Drawing.Size(132, 20)
        Me.TXT_DesignLife.TabIndex = 65
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(9, 19)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(105, 20)
        Me.Label3.TabIndex = 64
        Me.Label3.Text = "Analysis method"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_CalcMethod
        '
        Me.CBX_CalcMethod.AutoCompleteCustomSource.AddRange(New String() {"Driving", "Walking"})
        Me.CBX_CalcMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_CalcMethod.FormattingEnabled = True
        Me.CBX_CalcMethod.Items.AddRange(New Object() {"Don't perform operational analysis", "Perform basic travel analysis and operational cost analysis", "Perform detailed train travel analysis and operational costs"})
        Me.CBX_CalcMethod.Location = New System.Drawing.Point(118, 18)
        Me.CBX_CalcMethod.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_CalcMethod.Name = "CBX_CalcMethod"
        Me.CBX_CalcMethod.Size = New System.Drawing.Size(497, 21)
        Me.CBX_CalcMethod.TabIndex = 63
        '
        'GRB_SelectProf
        '
        Me.GRB_SelectProf.Controls.Add(Me.BTN_EditProf)
        Me.GRB_SelectProf.Controls.Add(Me.CBX_OpProfile)
        Me.GRB_SelectProf.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_SelectProf.Location = New System.Drawing.Point(0, 80)
        Me.GRB_SelectProf.Name = "GRB_SelectProf"
        Me.GRB_SelectProf.Size = New System.Drawing.Size(800, 51)
        Me.GRB_SelectProf.TabIndex = 68
        Me.GRB_SelectProf.TabStop = False
        Me.GRB_SelectProf.Text = "2. Select Operational Cost Profile"
        '
        'BTN_EditProf
        '
        Me.BTN_EditProf.Id = "bab2b523-c3bc-436d-8978-2c7e53d3b0fd"
        Me.BTN_EditProf.Location = New System.Drawing.Point(472, 18)
        Me.BTN_EditProf.Name = "BTN_EditProf"
        Me.BTN_EditProf.Size = New System.Drawing.Size(143, 21)
        Me.BTN_EditProf.TabIndex = 65
        Me.BTN_EditProf.Text = "Edit"
        '
        'CBX_OpProfile
        '
        Me.CBX_OpProfile.AutoCompleteCustomSource.AddRange(New String() {"Driving", "Walking"})
        Me.CBX_OpProfile.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_OpProfile.FormattingEnabled = True
        Me.CBX_OpProfile.Location = New System.Drawing.Point(118, 18)
        Me.CBX_OpProfile.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_OpProfile.Name = "CBX_OpProfile"
        Me.CBX_OpProfile.Size = New System.Drawing.Size(352, 21)
        Me.CBX_OpProfile.TabIndex = 64
        '
        'GRB_3
        '
        Me.GRB_3.Controls.Add(Me.BTN_DeleteOP)
        Me.GRB_3.Controls.Add(Me.BTN_AddNewOP)
        Me.GRB_3.Controls.Add(Me.DGV)
        Me.GRB_3.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_3.Location = New System.Drawing.Point(0, 131)
        Me.GRB_3.Name = "GRB_3"
        Me.GRB_3.Size = New System.Drawing.Size(800, 162)
        Me.GRB_3.TabIndex = 69
        Me.GRB_3.TabStop = False
        Me.GRB_3.Text = "3. Operational Profiles (service per hour)"
        '
        'BTN_DeleteOP
        '
        Me.BTN_DeleteOP.Id = "e312a0c7-366e-4691-9b3e-c9ee039944ea"
        Me.BTN_DeleteOP.Location = New System.Drawing.Point(472, 66)
        Me.BTN_DeleteOP.Name = "BTN_DeleteOP"
        Me.BTN_DeleteOP.Size = New System.Drawing.Size(143, 41)
        Me.BTN_DeleteOP.TabIndex = 67
        Me.BTN_DeleteOP.Text = "Delete Selected Operational Profile"
        Me.BTN_DeleteOP.WordWrap = True
        '
        'BTN_AddNewOP
        '
        Me.BTN_AddNewOP.Id = "9975ecff-58ee-46c9-9af5-82c5ae133bed"
        Me.BTN_AddNewOP.Location = New System.Drawing.Point(473, 16)
        Me.BTN_AddNewOP.Name = "BTN_AddNewOP"
        Me.BTN_AddNewOP.Size = New System.Drawing.Size(143, 41)
        Me.BTN_AddNewOP.TabIndex = 66
        Me.BTN_AddNewOP.Text = "Add New Operational Profile"
        Me.BTN_AddNewOP.WordWrap = True
        '
        'DGV
        '
        Me.DGV.AllowUserToAddRows = False
        Me.DGV.AllowUserToDeleteRows = False
        Me.DGV.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGV.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_NAME, Me.COL_EDIT})
        Me.DGV.Dock = System.Windows.Forms.DockStyle.Left
        Me.DGV.Location = New System.Drawing.Point(3, 16)
        Me.DGV.Name = "DGV"
        Me.DGV.Size = New System.Drawing.Size(467, 143)
        Me.DGV.TabIndex = 0
        '
        'COL_NAME
        '
        Me.COL_NAME.HeaderText = "Name"
        Me.COL_NAME.Name = "COL_NAME"
        Me.COL_NAME.ReadOnly = True
        Me.COL_NAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'COL_EDIT
        '
        Me.COL_EDIT.HeaderText = "Edit Options"
        Me.COL_EDIT.Name = "COL_EDIT"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.BTN_RidershipProfEdit)
        Me.GroupBox1.Controls.Add(Me.CBX_RiderShipResponseProf)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 293)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(800, 51)
        Me.GroupBox1.TabIndex = 70
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "4. Select Ridership Response Profile and Fares"
        '
        'BTN_RidershipProfEdit
        '
        Me.BTN_RidershipProfEdit.Id = "423eaf02-3f5d-48f4-95e5-dff67bea18be"
        Me.BTN_RidershipProfEdit.Location = New System.Drawing.Point(472, 18)
        Me.BTN_RidershipProfEdit.Name = "BTN_RidershipProfEdit"
        Me.BTN_RidershipProfEdit.Size = New System.Drawing.Size(143, 21)
        Me.BTN_RidershipProfEdit.TabIndex = 65
        Me.BTN_RidershipProfEdit.Text = "Edit"
        '
        'CBX_RiderShipResponseProf
        '
        Me.CBX_RiderShipResponseProf.AutoCompleteCustomSource.AddRange(New String() {"Driving", "Walking"})
        Me.CBX_RiderShipResponseProf.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RiderShipResponseProf.FormattingEnabled = True
        Me.CBX_RiderShipResponseProf.Location = New System.Drawing.Point(118, 18)
        Me.CBX_RiderShipResponseProf.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_RiderShipResponseProf.Name = "CBX_RiderShipResponseProf"
        Me.CBX_RiderShipResponseProf.Size = New System.Drawing.Size(352, 21)
        Me.CBX_RiderShipResponseProf.TabIndex = 64
        '
        'GRB_RailSpeedProf
        '
        Me.GRB_RailSpeedProf.Controls.Add(Me.BTN_RailSpeedProfAdd)
        Me.GRB_RailSpeedProf.Controls.Add(Me.BTN_RAILSPEEDPROF_EDIT)
        Me.GRB_RailSpeedProf.Controls.Add(Me.CBX_RailSpeedOperational)
        Me.GRB_RailSpeedProf.Dock = System.Windows.Forms.DockStyle.Top
        Me.GRB_RailSpeedProf.Location = New System.Drawing.Point(0, 344)
        Me.GRB_RailSpeedProf.Name = "GRB_RailSpeedProf"
        Me.GRB_RailSpeedProf.Size = New System.Drawing.Size(800, 54)
        Me.GRB_RailSpeedProf.TabIndex = 71
        Me.GRB_RailSpeedProf.TabStop = False
        Me.GRB_RailSpeedProf.Text = "5. Detailed Speed Operational Profiles"
        Me.GRB_RailSpeedProf.Visible = False
        '
        'BTN_RAILSPEEDPROF_EDIT
        '
        Me.BTN_RAILSPEEDPROF_EDIT.Id = "942d52ed-b82d-4908-9217-068acf43d477"
        Me.BTN_RAILSPEEDPROF_EDIT.Location = New System.Drawing.Point(472, 20)
        Me.BTN_RAILSPEEDPROF_EDIT.Name = "BTN_RAILSPEEDPROF_EDIT"
        Me.BTN_RAILSPEEDPROF_EDIT.Size = New System.Drawing.Size(143, 21)
        Me.BTN_RAILSPEEDPROF_EDIT.TabIndex = 67
        Me.BTN_RAILSPEEDPROF_EDIT.Text = "Edit"
        '
        'CBX_RailSpeedOperational
        '
        Me.CBX_RailSpeedOperational.AutoCompleteCustomSource.AddRange(New String() {"Driving", "Walking"})
        Me.CBX_RailSpeedOperational.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_RailSpeedOperational.FormattingEnabled = True
        Me.CBX_RailSpeedOperational.Location = New System.Drawing.Point(118, 20)
        Me.CBX_RailSpeedOperational.Margin = New System.Windows.Forms.Padding(2)
        Me.CBX_RailSpeedOperational.Name = "CBX_RailSpeedOperational"
        Me.CBX_RailSpeedOperational.Size = New System.Drawing.Size(352, 21)
        Me.CBX_RailSpeedOperational.TabIndex = 66
        '
        'BTN_RailSpeedProfAdd
        '
        Me.BTN_RailSpeedProfAdd.Id = "cc7df7bf-a88d-4b8f-8697-c978bb117113"
        Me.BTN_RailSpeedProfAdd.Location = New System.Drawing.Point(615, 20)
        Me.BTN_RailSpeedProfAdd.Name = "BTN_RailSpeedProfAdd"
        Me.BTN_RailSpeedProfAdd.Size = New System.Drawing.Size(143, 21)
        Me.BTN_RailSpeedProfAdd.TabIndex = 68
        Me.BTN_RailSpeedProfAdd.Text = "Add New"
        '
        'FRM_SubwayOperationGeneral
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.GRB_RailSpeedProf)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GRB_3)
        Me.Controls.Add(Me.GRB_SelectProf)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_SubwayOperationGeneral"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Subway System Operational Analysis Settings"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.PAN_DES_LIFE.ResumeLayout(False)
        Me.PAN_DES_LIFE.PerformLayout()
        Me.GRB_SelectProf.ResumeLayout(False)
        Me.GRB_3.ResumeLayout(False)
        CType(Me.DGV, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GRB_RailSpeedProf.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents CBX_CalcMethod As ComboBox
    Friend WithEvents GRB_SelectProf As GroupBox
    Friend WithEvents CBX_OpProfile As ComboBox
    Friend WithEvents GRB_3 As GroupBox
    Friend WithEvents DGV As DataGridView
    Friend WithEvents COL_NAME As DataGridViewTextBoxColumn
    Friend WithEvents COL_EDIT As DataGridViewButtonColumn
    Friend WithEvents PAN_DES_LIFE As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents TXT_DesignLife As TextBox
    Friend WithEvents BTN_EditProf As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents BTN_RidershipProfEdit As Elegant.Ui.Button
    Friend WithEvents CBX_RiderShipResponseProf As ComboBox
    Friend WithEvents BTN_DeleteOP As Elegant.Ui.Button
    Friend WithEvents BTN_AddNewOP As Elegant.Ui.Button
    Friend WithEvents GRB_RailSpeedProf As GroupBox
    Friend WithEvents BTN_RAILSPEEDPROF_EDIT As Elegant.Ui.Button
    Friend WithEvents CBX_RailSpeedOperational As ComboBox
    Friend WithEvents BTN_RailSpeedProfAdd As Elegant.Ui.Button
End Class
End Namespace
