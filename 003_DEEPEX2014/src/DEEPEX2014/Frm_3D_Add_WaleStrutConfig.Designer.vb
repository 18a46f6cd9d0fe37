Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_3D_Add_WaleStrutConfig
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_3D_Add_WaleStrutConfig))
        Me.RB_TYPE_1 = New System.Windows.Forms.RadioButton()
        Me.RB_TYPE_2 = New System.Windows.Forms.RadioButton()
        Me.RB_TYPE_3 = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.CBX_WaleSection = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TXT_HOR_SP = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_L = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.LabelLFree = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_StrutSection = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CHK_ADD_MULT = New System.Windows.Forms.CheckBox()
        Me.Panel4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'RB_TYPE_1
        '
        Me.RB_TYPE_1.AutoSize = True
        Me.RB_TYPE_1.Location = New System.Drawing.Point(11, 6)
        Me.RB_TYPE_1.Name = "RB_TYPE_1"
        Me.RB_TYPE_1.Size = New System.Drawing.Size(77, 17)
        Me.RB_TYPE_1.TabIndex = 0
        Me.RB_TYPE_1.TabStop = True
        Me.RB_TYPE_1.Text = "Single strut"
        Me.RB_TYPE_1.UseVisualStyleBackColor = True
        '
        'RB_TYPE_2
        '
        Me.RB_TYPE_2.AutoSize = True
        Me.RB_TYPE_2.Location = New System.Drawing.Point(143, 7)
        Me.RB_TYPE_2.Name = "RB_TYPE_2"
        Me.RB_TYPE_2.Size = New System.Drawing.Size(76, 17)
        Me.RB_TYPE_2.TabIndex = 1
        Me.RB_TYPE_2.TabStop = True
        Me.RB_TYPE_2.Text = "Two Struts"
        Me.RB_TYPE_2.UseVisualStyleBackColor = True
        '
        'RB_TYPE_3
        '
        Me.RB_TYPE_3.AutoSize = True
        Me.RB_TYPE_3.Location = New System.Drawing.Point(272, 7)
        Me.RB_TYPE_3.Name = "RB_TYPE_3"
        Me.RB_TYPE_3.Size = New System.Drawing.Size(83, 17)
        Me.RB_TYPE_3.TabIndex = 2
        Me.RB_TYPE_3.TabStop = True
        Me.RB_TYPE_3.Text = "Three Struts"
        Me.RB_TYPE_3.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel1.Location = New System.Drawing.Point(11, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(110, 83)
        Me.Panel1.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel2.Location = New System.Drawing.Point(140, 30)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(110, 83)
        Me.Panel2.TabIndex = 4
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel3.Location = New System.Drawing.Point(272, 30)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(110, 83)
        Me.Panel3.TabIndex = 5
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.BTNOk)
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Controls.Add(Me.BTNCancel)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 310)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(408, 28)
        Me.Panel4.TabIndex = 6
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "719cb818-4062-4ed7-a251-62a60390ce85"
        Me.BTNOk.Location = New System.Drawing.Point(272, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 28)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'Panel5
        '
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel5.Location = New System.Drawing.Point(322, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(36, 28)
        Me.Panel5.TabIndex = 23
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "2cfa6c3b-e0fd-45a2-bbca-8a77007e48fd"
        Me.BTNCancel.Location = New System.Drawing.Point(358, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 28)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'CBX_WaleSection
        '
        Me.CBX_WaleSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WaleSection.FormattingEnabled = True
        Me.CBX_WaleSection.Location = New System.Drawing.Point(175, 19)
        Me.CBX_WaleSection.Name = "CBX_WaleSection"
        Me.CBX_WaleSection.Size = New System.Drawing.Size(209, 21)
        Me.CBX_WaleSection.TabIndex = 7
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TXT_HOR_SP)
        Me.GroupBox1.Controls.Add(Me.LAB_L2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TXT_L)
        Me.GroupBox1.Controls.Add(Me.LAB_L1)
        Me.GroupBox1.Controls.Add(Me.LabelLFree)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 122)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 75)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Enter Dimensions"
        '
        'TXT_HOR_SP
        '
        Me.TXT_HOR_SP.Location = New System.Drawing.Point(176, 42)
        Me.TXT_HOR_SP.Name = "TXT_HOR_SP"
        Me.TXT_HOR_SP.Size = New System.Drawing.Size(74, 20)
        Me.TXT_HOR_SP.TabIndex = 23
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(254, 48)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L2.TabIndex = 22
        Me.LAB_L2.Text = "m"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(12, 46)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(160, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Horizontal Strut Spacing"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_L
        '
        Me.TXT_L.Location = New System.Drawing.Point(175, 16)
        Me.TXT_L.Name = "TXT_L"
        Me.TXT_L.Size = New System.Drawing.Size(74, 20)
        Me.TXT_L.TabIndex = 20
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(253, 22)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L1.TabIndex = 19
        Me.LAB_L1.Text = "m"
        '
        'LabelLFree
        '
        Me.LabelLFree.Location = New System.Drawing.Point(72, 20)
        Me.LabelLFree.Name = "LabelLFree"
        Me.LabelLFree.Size = New System.Drawing.Size(99, 13)
        Me.LabelLFree.TabIndex = 17
        Me.LabelLFree.Text = "Wale Length"
        Me.LabelLFree.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Panel3)
        Me.Panel6.Controls.Add(Me.Panel2)
        Me.Panel6.Controls.Add(Me.Panel1)
        Me.Panel6.Controls.Add(Me.RB_TYPE_3)
        Me.Panel6.Controls.Add(Me.RB_TYPE_2)
        Me.Panel6.Controls.Add(Me.RB_TYPE_1)
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel6.Location = New System.Drawing.Point(0, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(408, 122)
        Me.Panel6.TabIndex = 9
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.CBX_StrutSection)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.CBX_WaleSection)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 197)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(408, 75)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select Strutctural Sections"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(35, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Strut Section"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_StrutSection
        '
        Me.CBX_StrutSection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_StrutSection.FormattingEnabled = True
        Me.CBX_StrutSection.Location = New System.Drawing.Point(175, 46)
        Me.CBX_StrutSection.Name = "CBX_StrutSection"
        Me.CBX_StrutSection.Size = New System.Drawing.Size(209, 21)
        Me.CBX_StrutSection.TabIndex = 19
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(35, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Wale Section"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_ADD_MULT
        '
        Me.CHK_ADD_MULT.AutoSize = True
        Me.CHK_ADD_MULT.Location = New System.Drawing.Point(11, 278)
        Me.CHK_ADD_MULT.Name = "CHK_ADD_MULT"
        Me.CHK_ADD_MULT.Size = New System.Drawing.Size(235, 17)
        Me.CHK_ADD_MULT.TabIndex = 24
        Me.CHK_ADD_MULT.Text = "Add multiple sections until escape is pressed"
        Me.CHK_ADD_MULT.UseVisualStyleBackColor = True
        '
        'FRM_3D_Add_WaleStrutConfig
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(408, 338)
        Me.Controls.Add(Me.CHK_ADD_MULT)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_3D_Add_WaleStrutConfig"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Add Wale-Strut Configuration"
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RB_TYPE_1 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_TYPE_2 As System.Windows.Forms.RadioButton
    Friend WithEvents RB_TYPE_3 As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents CBX_WaleSection As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents LabelLFree As System.Windows.Forms.Label
    Friend WithEvents TXT_L As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_StrutSection As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_HOR_SP As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CHK_ADD_MULT As System.Windows.Forms.CheckBox
End Class
End Namespace
