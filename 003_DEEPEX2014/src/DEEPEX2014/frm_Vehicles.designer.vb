Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Vehicles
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
        Me.GRB_Act = New System.Windows.Forms.GroupBox()
        Me.DGR_ACT = New System.Windows.Forms.DataGridView()
        Me.COL_ACT = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Xuser = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Y = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Z = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_THETA = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RB_Type2 = New System.Windows.Forms.RadioButton()
        Me.RB_Type1 = New System.Windows.Forms.RadioButton()
        Me.RB_Type0 = New System.Windows.Forms.RadioButton()
        Me.TXT_WheelT = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_WheelD = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TXT_Height = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_Ltract = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_Lfront = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_Lend = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Lstart = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_Width = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Name = New System.Windows.Forms.TextBox()
        Me.LST = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.DGR = New System.Windows.Forms.DataGridView()
        Me.DataGridViewCheckBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_AxleLoad = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.COL_Tandem = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.BTNdelete = New Elegant.Ui.Button()
        Me.BTNnew1 = New Elegant.Ui.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.GRB_Act.SuspendLayout()
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GRB_Act
        '
        Me.GRB_Act.Controls.Add(Me.DGR_ACT)
        Me.GRB_Act.Enabled = False
        Me.GRB_Act.Location = New System.Drawing.Point(424, 116)
        Me.GRB_Act.Name = "GRB_Act"
        Me.GRB_Act.Size = New System.Drawing.Size(302, 204)
        Me.GRB_Act.TabIndex = 61
        Me.GRB_Act.TabStop = False
        Me.GRB_Act.Text = "Activate and Elevations"
        '
        'DGR_ACT
        '
        Me.DGR_ACT.AllowUserToResizeColumns = False
        Me.DGR_ACT.AllowUserToResizeRows = False
        Me.DGR_ACT.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR_ACT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR_ACT.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.COL_ACT, Me.Xuser, Me.COL_Y, Me.COL_Z, Me.COL_THETA})
        Me.DGR_ACT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR_ACT.Location = New System.Drawing.Point(3, 16)
        Me.DGR_ACT.Name = "DGR_ACT"
        Me.DGR_ACT.Size = New System.Drawing.Size(296, 185)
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
        'Xuser
        '
        Me.Xuser.HeaderText = "X"
        Me.Xuser.Name = "Xuser"
        Me.Xuser.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Xuser.ToolTipText = "X coord of center of first axle for this stage"
        Me.Xuser.Width = 40
        '
        'COL_Y
        '
        Me.COL_Y.FillWeight = 60.0!
        Me.COL_Y.HeaderText = "Y"
        Me.COL_Y.Name = "COL_Y"
        Me.COL_Y.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Y.ToolTipText = "Y coord of center of first axle for this stage"
        Me.COL_Y.Width = 40
        '
        'COL_Z
        '
        Me.COL_Z.HeaderText = "Z"
        Me.COL_Z.Name = "COL_Z"
        Me.COL_Z.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_Z.ToolTipText = "Z coord (elelavation) of center of first axle for this stage"
        Me.COL_Z.Width = 40
        '
        'COL_THETA
        '
        Me.COL_THETA.HeaderText = "Rotation from Y-Y"
        Me.COL_THETA.Name = "COL_THETA"
        Me.COL_THETA.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_THETA.ToolTipText = "Vehicle rotation(+= counter-clockwise) from Y-Y' axis."
        Me.COL_THETA.Width = 60
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.TXT_WheelT)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.TXT_WheelD)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.TXT_Height)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.TXT_Ltract)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TXT_Lfront)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.TXT_Lend)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.TXT_Lstart)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.TXT_Width)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.TXT_Name)
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(106, 2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(622, 112)
        Me.GroupBox2.TabIndex = 60
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Vehicle Name - Type - Dimensions"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.RB_Type2)
        Me.GroupBox3.Controls.Add(Me.RB_Type1)
        Me.GroupBox3.Controls.Add(Me.RB_Type0)
        Me.GroupBox3.Location = New System.Drawing.Point(6, 41)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(247, 62)
        Me.GroupBox3.TabIndex = 48
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Vehicle type"
        '
        'RB_Type2
        '
        Me.RB_Type2.AutoSize = True
        Me.RB_Type2.Location = New System.Drawing.Point(12, 39)
        Me.RB_Type2.Name = "RB_Type2"
        Me.RB_Type2.Size = New System.Drawing.Size(49, 17)
        Me.RB_Type2.TabIndex = 2
        Me.RB_Type2.TabStop = True
        Me.RB_Type2.Tag = "2"
        Me.RB_Type2.Text = "Train"
        Me.RB_Type2.UseVisualStyleBackColor = True
        '
        'RB_Type1
        '
        Me.RB_Type1.AutoSize = True
        Me.RB_Type1.Location = New System.Drawing.Point(131, 18)
        Me.RB_Type1.Name = "RB_Type1"
        Me.RB_Type1.Size = New System.Drawing.Size(53, 17)
        Me.RB_Type1.TabIndex = 1
        Me.RB_Type1.TabStop = True
        Me.RB_Type1.Tag = "1"
        Me.RB_Type1.Text = "Truck"
        Me.RB_Type1.UseVisualStyleBackColor = True
        '
        'RB_Type0
        '
        Me.RB_Type0.AutoSize = True
        Me.RB_Type0.Location = New System.Drawing.Point(12, 18)
        Me.RB_Type0.Name = "RB_Type0"
        Me.RB_Type0.Size = New System.Drawing.Size(75, 17)
        Me.RB_Type0.TabIndex = 0
        Me.RB_Type0.TabStop = True
        Me.RB_Type0.Tag = "0"
        Me.RB_Type0.Text = "Passenger"
        Me.RB_Type0.UseVisualStyleBackColor = True
        '
        'TXT_WheelT
        '
        Me.TXT_WheelT.Location = New System.Drawing.Point(536, 88)
        Me.TXT_WheelT.Name = "TXT_WheelT"
        Me.TXT_WheelT.Size = New System.Drawing.Size(65, 20)
        Me.TXT_WheelT.TabIndex = 47
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(435, 91)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(97, 13)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "Wheel thickness"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_WheelD
        '
        Me.TXT_WheelD.Location = New System.Drawing.Point(353, 88)
        Me.TXT_WheelD.Name = "TXT_WheelD"
        Me.TXT_WheelD.Size = New System.Drawing.Size(65, 20)
        Me.TXT_WheelD.TabIndex = 45
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(252, 91)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(97, 13)
        Me.Label9.TabIndex = 44
        Me.Label9.Text = "Wheel diameter"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Height
        '
        Me.TXT_Height.Location = New System.Drawing.Point(536, 19)
        Me.TXT_Height.Name = "TXT_Height"
        Me.TXT_Height.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Height.TabIndex = 43
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(435, 22)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(97, 13)
        Me.Label7.TabIndex = 42
        Me.Label7.Text = "Vehicle Height"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Ltract
        '
        Me.TXT_Ltract.Location = New System.Drawing.Point(536, 65)
        Me.TXT_Ltract.Name = "TXT_Ltract"
        Me.TXT_Ltract.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Ltract.TabIndex = 41
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(435, 68)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(97, 13)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "Length tracted"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lfront
        '
        Me.TXT_Lfront.Location = New System.Drawing.Point(536, 41)
        Me.TXT_Lfront.Name = "TXT_Lfront"
        Me.TXT_Lfront.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Lfront.TabIndex = 39
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(435, 44)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Length front part"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lend
        '
        Me.TXT_Lend.Location = New System.Drawing.Point(353, 65)
        Me.TXT_Lend.Name = "TXT_Lend"
        Me.TXT_Lend.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Lend.TabIndex = 37
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(252, 68)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Length to last axle"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lstart
        '
        Me.TXT_Lstart.Location = New System.Drawing.Point(353, 41)
        Me.TXT_Lstart.Name = "TXT_Lstart"
        Me.TXT_Lstart.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Lstart.TabIndex = 35
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(252, 44)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 13)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "Length to first axle"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Width
        '
        Me.TXT_Width.Location = New System.Drawing.Point(353, 19)
        Me.TXT_Width.Name = "TXT_Width"
        Me.TXT_Width.Size = New System.Drawing.Size(65, 20)
        Me.TXT_Width.TabIndex = 33
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(252, 22)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(97, 13)
        Me.Label4.TabIndex = 32
        Me.Label4.Text = "Vehicle Width"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(9, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 17)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Name"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Name
        '
        Me.TXT_Name.Location = New System.Drawing.Point(54, 19)
        Me.TXT_Name.Name = "TXT_Name"
        Me.TXT_Name.Size = New System.Drawing.Size(190, 20)
        Me.TXT_Name.TabIndex = 0
        '
        'LST
        '
        Me.LST.Enabled = False
        Me.LST.FormattingEnabled = True
        Me.LST.Location = New System.Drawing.Point(1, 2)
        Me.LST.Name = "LST"
        Me.LST.Size = New System.Drawing.Size(99, 316)
        Me.LST.TabIndex = 55
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.DGR)
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(106, 115)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(312, 205)
        Me.GroupBox1.TabIndex = 62
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Axle Data"
        '
        'DGR
        '
        Me.DGR.AllowUserToResizeColumns = False
        Me.DGR.AllowUserToResizeRows = False
        Me.DGR.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.DGR.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGR.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewCheckBoxColumn1, Me.DataGridViewTextBoxColumn1, Me.COL_AxleLoad, Me.COL_Tandem})
        Me.DGR.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGR.Location = New System.Drawing.Point(3, 16)
        Me.DGR.Name = "DGR"
        Me.DGR.Size = New System.Drawing.Size(306, 186)
        Me.DGR.TabIndex = 48
        '
        'DataGridViewCheckBoxColumn1
        '
        Me.DataGridViewCheckBoxColumn1.HeaderText = "Axle Offset"
        Me.DataGridViewCheckBoxColumn1.Name = "DataGridViewCheckBoxColumn1"
        Me.DataGridViewCheckBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewCheckBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewCheckBoxColumn1.ToolTipText = "(Spacing from previous axle)"
        Me.DataGridViewCheckBoxColumn1.Width = 60
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "Axle Width"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.DataGridViewTextBoxColumn1.ToolTipText = "Width between centers of wheels on the same axle"
        Me.DataGridViewTextBoxColumn1.Width = 60
        '
        'COL_AxleLoad
        '
        Me.COL_AxleLoad.HeaderText = "Axle Load"
        Me.COL_AxleLoad.Name = "COL_AxleLoad"
        Me.COL_AxleLoad.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.COL_AxleLoad.Width = 50
        '
        'COL_Tandem
        '
        Me.COL_Tandem.FalseValue = "0"
        Me.COL_Tandem.HeaderText = "Wheels are tandem"
        Me.COL_Tandem.IndeterminateValue = "-1"
        Me.COL_Tandem.Name = "COL_Tandem"
        Me.COL_Tandem.ToolTipText = "Tandem wheels are double tire wheels on each side"
        Me.COL_Tandem.TrueValue = "1"
        Me.COL_Tandem.Width = 60
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.ContainerControl = Me
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "cc80a14a-1bc4-45d9-a78d-bcb8f91912ef"
        Me.BTNCancel.Location = New System.Drawing.Point(647, 323)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 66
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "31db4c57-48df-4dc6-ac1f-298a7a1460a6"
        Me.BTNOk.Location = New System.Drawing.Point(563, 323)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 65
        Me.BTNOk.Text = "OK"
        '
        'BTNdelete
        '
        Me.BTNdelete.Enabled = False
        Me.BTNdelete.Id = "218ea57f-93ee-4218-8690-039b22746b17"
        Me.BTNdelete.Location = New System.Drawing.Point(56, 321)
        Me.BTNdelete.Name = "BTNdelete"
        Me.BTNdelete.Size = New System.Drawing.Size(53, 23)
        Me.BTNdelete.TabIndex = 64
        Me.BTNdelete.Text = "Delete"
        '
        'BTNnew1
        '
        Me.BTNnew1.Id = "cbdd3de2-6f4d-434a-a070-17cd886a409c"
        Me.BTNnew1.Location = New System.Drawing.Point(1, 321)
        Me.BTNnew1.Name = "BTNnew1"
        Me.BTNnew1.Size = New System.Drawing.Size(53, 23)
        Me.BTNnew1.TabIndex = 63
        Me.BTNnew1.Text = "New"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_Vehicles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(727, 347)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.BTNdelete)
        Me.Controls.Add(Me.BTNnew1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GRB_Act)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.LST)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Vehicles"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Vehicle Loads (Trucks - Trains - Cars)"
        Me.GRB_Act.ResumeLayout(False)
        CType(Me.DGR_ACT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.DGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GRB_Act As System.Windows.Forms.GroupBox
    Friend WithEvents DGR_ACT As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TXT_Width As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Name As System.Windows.Forms.TextBox
    Friend WithEvents LST As System.Windows.Forms.ListBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents DGR As System.Windows.Forms.DataGridView
    Friend WithEvents TXT_Lend As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lstart As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Ltract As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lfront As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_Height As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_WheelT As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_WheelD As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_Type2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Type1 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_Type0 As System.Windows.Forms.RadioButton
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents COL_ACT As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Xuser As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Y As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Z As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_THETA As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_AxleLoad As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents COL_Tandem As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNdelete As Elegant.Ui.Button
    Friend WithEvents BTNnew1 As Elegant.Ui.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
