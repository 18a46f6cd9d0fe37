Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_HYDWALE_JOINT_TYPE
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_HYDWALE_JOINT_TYPE))
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.PAN_PinOffset = New System.Windows.Forms.Panel
        Me.Label26 = New System.Windows.Forms.Label
        Me.LAB_L14 = New System.Windows.Forms.Label
        Me.TXT_JL_PinOffset = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LAB_DX1 = New System.Windows.Forms.Label
        Me.LAB_L11 = New System.Windows.Forms.Label
        Me.LAB_L10 = New System.Windows.Forms.Label
        Me.TXT_JL_PIN = New System.Windows.Forms.TextBox
        Me.TXT_JL_B = New System.Windows.Forms.TextBox
        Me.TXT_JL_L3 = New System.Windows.Forms.TextBox
        Me.LAB_L9 = New System.Windows.Forms.Label
        Me.TXT_JL_2 = New System.Windows.Forms.TextBox
        Me.LAB_L8 = New System.Windows.Forms.Label
        Me.TXT_J_L1 = New System.Windows.Forms.TextBox
        Me.PIC_1 = New System.Windows.Forms.PictureBox
        Me.PIC_0 = New System.Windows.Forms.PictureBox
        Me.PIC_2 = New System.Windows.Forms.PictureBox
        Me.PIC_3 = New System.Windows.Forms.PictureBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.CBX_MainJointType = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.BTNOk = New Elegant.Ui.Button
        Me.BTNCancel = New Elegant.Ui.Button
        Me.PIC_4 = New System.Windows.Forms.PictureBox
        Me.PAN_L3 = New System.Windows.Forms.Panel
        Me.GroupBox10.SuspendLayout()
        Me.PAN_PinOffset.SuspendLayout()
        CType(Me.PIC_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PIC_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PIC_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PIC_3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.PIC_4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PAN_L3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.PAN_L3)
        Me.GroupBox10.Controls.Add(Me.PAN_PinOffset)
        Me.GroupBox10.Controls.Add(Me.Label3)
        Me.GroupBox10.Controls.Add(Me.Label23)
        Me.GroupBox10.Controls.Add(Me.Label2)
        Me.GroupBox10.Controls.Add(Me.Label1)
        Me.GroupBox10.Controls.Add(Me.LAB_DX1)
        Me.GroupBox10.Controls.Add(Me.LAB_L11)
        Me.GroupBox10.Controls.Add(Me.TXT_JL_PIN)
        Me.GroupBox10.Controls.Add(Me.TXT_JL_B)
        Me.GroupBox10.Controls.Add(Me.LAB_L9)
        Me.GroupBox10.Controls.Add(Me.TXT_JL_2)
        Me.GroupBox10.Controls.Add(Me.LAB_L8)
        Me.GroupBox10.Controls.Add(Me.TXT_J_L1)
        Me.GroupBox10.Controls.Add(Me.PIC_1)
        Me.GroupBox10.Controls.Add(Me.PIC_0)
        Me.GroupBox10.Controls.Add(Me.PIC_2)
        Me.GroupBox10.Controls.Add(Me.PIC_3)
        Me.GroupBox10.Controls.Add(Me.PIC_4)
        Me.GroupBox10.Location = New System.Drawing.Point(-6, 26)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(550, 342)
        Me.GroupBox10.TabIndex = 13
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Joint dimension details"
        '
        'PAN_PinOffset
        '
        Me.PAN_PinOffset.Controls.Add(Me.Label26)
        Me.PAN_PinOffset.Controls.Add(Me.LAB_L14)
        Me.PAN_PinOffset.Controls.Add(Me.TXT_JL_PinOffset)
        Me.PAN_PinOffset.Location = New System.Drawing.Point(374, 168)
        Me.PAN_PinOffset.Name = "PAN_PinOffset"
        Me.PAN_PinOffset.Size = New System.Drawing.Size(162, 31)
        Me.PAN_PinOffset.TabIndex = 87
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(-3, 7)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(70, 16)
        Me.Label26.TabIndex = 87
        Me.Label26.Text = "Pin offset"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L14
        '
        Me.LAB_L14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L14.Location = New System.Drawing.Point(127, 6)
        Me.LAB_L14.Name = "LAB_L14"
        Me.LAB_L14.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L14.TabIndex = 86
        Me.LAB_L14.Text = "k"
        '
        'TXT_JL_PinOffset
        '
        Me.TXT_JL_PinOffset.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_JL_PinOffset.Location = New System.Drawing.Point(73, 3)
        Me.TXT_JL_PinOffset.Name = "TXT_JL_PinOffset"
        Me.TXT_JL_PinOffset.Size = New System.Drawing.Size(48, 20)
        Me.TXT_JL_PinOffset.TabIndex = 85
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(35, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(58, 17)
        Me.Label4.TabIndex = 88
        Me.Label4.Text = "L3"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(373, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 16)
        Me.Label3.TabIndex = 87
        Me.Label3.Text = "L2"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(350, 133)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(91, 17)
        Me.Label23.TabIndex = 84
        Me.Label23.Text = "Pin Diameter"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(371, 104)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 16)
        Me.Label2.TabIndex = 86
        Me.Label2.Text = "B"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(373, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(70, 16)
        Me.Label1.TabIndex = 85
        Me.Label1.Text = "L1"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_DX1.Location = New System.Drawing.Point(501, 133)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(32, 16)
        Me.LAB_DX1.TabIndex = 83
        Me.LAB_DX1.Text = "k"
        '
        'LAB_L11
        '
        Me.LAB_L11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L11.Location = New System.Drawing.Point(500, 107)
        Me.LAB_L11.Name = "LAB_L11"
        Me.LAB_L11.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L11.TabIndex = 81
        Me.LAB_L11.Text = "k"
        '
        'LAB_L10
        '
        Me.LAB_L10.BackColor = System.Drawing.Color.Transparent
        Me.LAB_L10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L10.Location = New System.Drawing.Point(150, 10)
        Me.LAB_L10.Name = "LAB_L10"
        Me.LAB_L10.Size = New System.Drawing.Size(24, 17)
        Me.LAB_L10.TabIndex = 16
        Me.LAB_L10.Text = "k"
        '
        'TXT_JL_PIN
        '
        Me.TXT_JL_PIN.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_JL_PIN.Location = New System.Drawing.Point(447, 130)
        Me.TXT_JL_PIN.Name = "TXT_JL_PIN"
        Me.TXT_JL_PIN.Size = New System.Drawing.Size(48, 20)
        Me.TXT_JL_PIN.TabIndex = 82
        '
        'TXT_JL_B
        '
        Me.TXT_JL_B.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_JL_B.Location = New System.Drawing.Point(447, 104)
        Me.TXT_JL_B.Name = "TXT_JL_B"
        Me.TXT_JL_B.Size = New System.Drawing.Size(48, 20)
        Me.TXT_JL_B.TabIndex = 80
        '
        'TXT_JL_L3
        '
        Me.TXT_JL_L3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_JL_L3.Location = New System.Drawing.Point(97, 7)
        Me.TXT_JL_L3.Name = "TXT_JL_L3"
        Me.TXT_JL_L3.Size = New System.Drawing.Size(48, 20)
        Me.TXT_JL_L3.TabIndex = 15
        '
        'LAB_L9
        '
        Me.LAB_L9.BackColor = System.Drawing.Color.Transparent
        Me.LAB_L9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L9.Location = New System.Drawing.Point(500, 51)
        Me.LAB_L9.Name = "LAB_L9"
        Me.LAB_L9.Size = New System.Drawing.Size(24, 17)
        Me.LAB_L9.TabIndex = 14
        Me.LAB_L9.Text = "k"
        '
        'TXT_JL_2
        '
        Me.TXT_JL_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_JL_2.Location = New System.Drawing.Point(447, 48)
        Me.TXT_JL_2.Name = "TXT_JL_2"
        Me.TXT_JL_2.Size = New System.Drawing.Size(48, 20)
        Me.TXT_JL_2.TabIndex = 13
        '
        'LAB_L8
        '
        Me.LAB_L8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_L8.Location = New System.Drawing.Point(500, 25)
        Me.LAB_L8.Name = "LAB_L8"
        Me.LAB_L8.Size = New System.Drawing.Size(32, 16)
        Me.LAB_L8.TabIndex = 12
        Me.LAB_L8.Text = "k"
        '
        'TXT_J_L1
        '
        Me.TXT_J_L1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TXT_J_L1.Location = New System.Drawing.Point(447, 22)
        Me.TXT_J_L1.Name = "TXT_J_L1"
        Me.TXT_J_L1.Size = New System.Drawing.Size(48, 20)
        Me.TXT_J_L1.TabIndex = 11
        '
        'PIC_1
        '
        Me.PIC_1.Dock = System.Windows.Forms.DockStyle.Left
        Me.PIC_1.Image = CType(resources.GetObject("PIC_1.Image"), System.Drawing.Image)
        Me.PIC_1.Location = New System.Drawing.Point(3, 16)
        Me.PIC_1.Name = "PIC_1"
        Me.PIC_1.Size = New System.Drawing.Size(314, 323)
        Me.PIC_1.TabIndex = 87
        Me.PIC_1.TabStop = False
        Me.PIC_1.Visible = False
        '
        'PIC_0
        '
        Me.PIC_0.Image = CType(resources.GetObject("PIC_0.Image"), System.Drawing.Image)
        Me.PIC_0.Location = New System.Drawing.Point(-64, 89)
        Me.PIC_0.Name = "PIC_0"
        Me.PIC_0.Size = New System.Drawing.Size(339, 304)
        Me.PIC_0.TabIndex = 0
        Me.PIC_0.TabStop = False
        Me.PIC_0.Visible = False
        '
        'PIC_2
        '
        Me.PIC_2.Image = CType(resources.GetObject("PIC_2.Image"), System.Drawing.Image)
        Me.PIC_2.Location = New System.Drawing.Point(121, 83)
        Me.PIC_2.Name = "PIC_2"
        Me.PIC_2.Size = New System.Drawing.Size(339, 304)
        Me.PIC_2.TabIndex = 89
        Me.PIC_2.TabStop = False
        Me.PIC_2.Visible = False
        '
        'PIC_3
        '
        Me.PIC_3.Image = CType(resources.GetObject("PIC_3.Image"), System.Drawing.Image)
        Me.PIC_3.Location = New System.Drawing.Point(281, 123)
        Me.PIC_3.Name = "PIC_3"
        Me.PIC_3.Size = New System.Drawing.Size(339, 304)
        Me.PIC_3.TabIndex = 90
        Me.PIC_3.TabStop = False
        Me.PIC_3.Visible = False
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(57, 3)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(160, 16)
        Me.Label20.TabIndex = 86
        Me.Label20.Text = "Joint type"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_MainJointType
        '
        Me.CBX_MainJointType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MainJointType.FormattingEnabled = True
        Me.CBX_MainJointType.Items.AddRange(New Object() {"Single pin on external flange", "Single pin on main axis", "Double pin on external flange", "External single pin on end plate", "External single pin on end plate with cut"})
        Me.CBX_MainJointType.Location = New System.Drawing.Point(222, 1)
        Me.CBX_MainJointType.Name = "CBX_MainJointType"
        Me.CBX_MainJointType.Size = New System.Drawing.Size(267, 21)
        Me.CBX_MainJointType.TabIndex = 85
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 370)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(544, 34)
        Me.Panel1.TabIndex = 87
        '
        'BTNOk
        '
        Me.BTNOk.Id = "67fe5e10-26fb-4aac-8e11-142b3e1e816e"
        Me.BTNOk.Location = New System.Drawing.Point(324, 6)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "89d44d80-f414-4435-93e4-548c486ff7dd"
        Me.BTNCancel.Location = New System.Drawing.Point(414, 6)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'PIC_4
        '
        Me.PIC_4.Image = CType(resources.GetObject("PIC_4.Image"), System.Drawing.Image)
        Me.PIC_4.InitialImage = CType(resources.GetObject("PIC_4.InitialImage"), System.Drawing.Image)
        Me.PIC_4.Location = New System.Drawing.Point(228, 104)
        Me.PIC_4.Name = "PIC_4"
        Me.PIC_4.Size = New System.Drawing.Size(339, 304)
        Me.PIC_4.TabIndex = 91
        Me.PIC_4.TabStop = False
        Me.PIC_4.Visible = False
        '
        'PAN_L3
        '
        Me.PAN_L3.Controls.Add(Me.Label4)
        Me.PAN_L3.Controls.Add(Me.LAB_L10)
        Me.PAN_L3.Controls.Add(Me.TXT_JL_L3)
        Me.PAN_L3.Location = New System.Drawing.Point(350, 67)
        Me.PAN_L3.Name = "PAN_L3"
        Me.PAN_L3.Size = New System.Drawing.Size(185, 28)
        Me.PAN_L3.TabIndex = 92
        '
        'FRM_HYDWALE_JOINT_TYPE
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(544, 404)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox10)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.CBX_MainJointType)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_HYDWALE_JOINT_TYPE"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Hydraulc wale joint data"
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.PAN_PinOffset.ResumeLayout(False)
        Me.PAN_PinOffset.PerformLayout()
        CType(Me.PIC_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PIC_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PIC_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PIC_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.PIC_4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PAN_L3.ResumeLayout(False)
        Me.PAN_L3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_PinOffset As System.Windows.Forms.Panel
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents LAB_L14 As System.Windows.Forms.Label
    Friend WithEvents TXT_JL_PinOffset As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents CBX_MainJointType As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents TXT_JL_PIN As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L11 As System.Windows.Forms.Label
    Friend WithEvents LAB_L10 As System.Windows.Forms.Label
    Friend WithEvents TXT_JL_B As System.Windows.Forms.TextBox
    Friend WithEvents TXT_JL_L3 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L9 As System.Windows.Forms.Label
    Friend WithEvents TXT_JL_2 As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L8 As System.Windows.Forms.Label
    Friend WithEvents TXT_J_L1 As System.Windows.Forms.TextBox
    Friend WithEvents PIC_0 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PIC_1 As System.Windows.Forms.PictureBox
    Friend WithEvents PIC_2 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents PIC_3 As System.Windows.Forms.PictureBox
    Friend WithEvents PIC_4 As System.Windows.Forms.PictureBox
    Friend WithEvents PAN_L3 As System.Windows.Forms.Panel
End Class
End Namespace
