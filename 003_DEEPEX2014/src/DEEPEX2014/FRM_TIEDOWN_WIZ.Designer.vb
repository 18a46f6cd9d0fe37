Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TIEDOWN_WIZ
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.CBX_SLAB_START = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_ySTART = New Elegant.Ui.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_xSTART = New Elegant.Ui.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_Lfix = New Elegant.Ui.TextBox()
        Me.LabelLfix = New System.Windows.Forms.Label()
        Me.TXT_Lfree = New Elegant.Ui.TextBox()
        Me.LabelLFree = New System.Windows.Forms.Label()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.LabelTBSection = New System.Windows.Forms.Label()
        Me.GRB_PrestressOptions = New System.Windows.Forms.GroupBox()
        Me.PAN_PRESTRESS = New System.Windows.Forms.Panel()
        Me.TXT_Prestress = New System.Windows.Forms.TextBox()
        Me.LAB_F8 = New System.Windows.Forms.Label()
        Me.CHK_AdjustPrestress = New System.Windows.Forms.CheckBox()
        Me.CBX_SEC = New System.Windows.Forms.ComboBox()
        Me.CBX_PileTypeMethod = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.PAN_PILEMETHODS = New System.Windows.Forms.Panel()
        Me.PAN_L = New System.Windows.Forms.Panel()
        Me.PAN_BOTTOM_SLAB = New System.Windows.Forms.Panel()
        Me.CBX_SLAB_BOTTOM = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.GRB_PrestressOptions.SuspendLayout()
        Me.PAN_PRESTRESS.SuspendLayout()
        Me.PAN_PILEMETHODS.SuspendLayout()
        Me.PAN_L.SuspendLayout()
        Me.PAN_BOTTOM_SLAB.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 282)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(439, 32)
        Me.Panel1.TabIndex = 50
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(270, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = False
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(345, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(364, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = False
        '
        'CBX_SLAB_START
        '
        Me.CBX_SLAB_START.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SLAB_START.FormattingEnabled = True
        Me.CBX_SLAB_START.Location = New System.Drawing.Point(152, 12)
        Me.CBX_SLAB_START.Name = "CBX_SLAB_START"
        Me.CBX_SLAB_START.Size = New System.Drawing.Size(167, 21)
        Me.CBX_SLAB_START.TabIndex = 76
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(18, 13)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(128, 18)
        Me.Label8.TabIndex = 75
        Me.Label8.Text = "Select 3D slab"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ySTART
        '
        Me.TXT_ySTART.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_ySTART.Id = "2c627847-80eb-495a-86fc-e26d77a705e4"
        Me.TXT_ySTART.Location = New System.Drawing.Point(152, 61)
        Me.TXT_ySTART.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_ySTART.Name = "TXT_ySTART"
        Me.TXT_ySTART.Size = New System.Drawing.Size(59, 21)
        Me.TXT_ySTART.TabIndex = 80
        Me.TXT_ySTART.TextEditorWidth = 53
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(39, 65)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(109, 13)
        Me.Label10.TabIndex = 79
        Me.Label10.Text = "Spacing in y"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_xSTART
        '
        Me.TXT_xSTART.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_xSTART.Id = "a910c70a-57f6-4c12-8799-55abef4fec2b"
        Me.TXT_xSTART.Location = New System.Drawing.Point(152, 36)
        Me.TXT_xSTART.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_xSTART.Name = "TXT_xSTART"
        Me.TXT_xSTART.Size = New System.Drawing.Size(59, 21)
        Me.TXT_xSTART.TabIndex = 78
        Me.TXT_xSTART.TextEditorWidth = 53
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(36, 40)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 13)
        Me.Label9.TabIndex = 77
        Me.Label9.Text = "Spacing in X"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(382, 11)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L2.TabIndex = 86
        Me.LAB_L2.Text = "m"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(215, 11)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L1.TabIndex = 85
        Me.LAB_L1.Text = "m"
        '
        'TXT_Lfix
        '
        Me.TXT_Lfix.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Lfix.Id = "167a8940-3810-4e3c-ae86-7066ee691433"
        Me.TXT_Lfix.Location = New System.Drawing.Point(318, 6)
        Me.TXT_Lfix.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Lfix.Name = "TXT_Lfix"
        Me.TXT_Lfix.Size = New System.Drawing.Size(60, 21)
        Me.TXT_Lfix.TabIndex = 84
        Me.TXT_Lfix.TextEditorWidth = 54
        '
        'LabelLfix
        '
        Me.LabelLfix.AutoSize = True
        Me.LabelLfix.Location = New System.Drawing.Point(291, 9)
        Me.LabelLfix.Name = "LabelLfix"
        Me.LabelLfix.Size = New System.Drawing.Size(23, 13)
        Me.LabelLfix.TabIndex = 83
        Me.LabelLfix.Text = "Lfix"
        '
        'TXT_Lfree
        '
        Me.TXT_Lfree.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_Lfree.Id = "53e838c6-420d-434c-b0d6-5a20c49f062d"
        Me.TXT_Lfree.Location = New System.Drawing.Point(152, 6)
        Me.TXT_Lfree.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_Lfree.Name = "TXT_Lfree"
        Me.TXT_Lfree.Size = New System.Drawing.Size(59, 21)
        Me.TXT_Lfree.TabIndex = 82
        Me.TXT_Lfree.TextEditorWidth = 53
        '
        'LabelLFree
        '
        Me.LabelLFree.Location = New System.Drawing.Point(81, 9)
        Me.LabelLFree.Name = "LabelLFree"
        Me.LabelLFree.Size = New System.Drawing.Size(67, 13)
        Me.LabelLFree.TabIndex = 81
        Me.LabelLFree.Text = "Lfree"
        Me.LabelLFree.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L3
        '
        Me.LAB_L3.AutoSize = True
        Me.LAB_L3.Location = New System.Drawing.Point(215, 40)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L3.TabIndex = 87
        Me.LAB_L3.Text = "m"
        '
        'LAB_L4
        '
        Me.LAB_L4.AutoSize = True
        Me.LAB_L4.Location = New System.Drawing.Point(215, 65)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L4.TabIndex = 88
        Me.LAB_L4.Text = "m"
        '
        'LabelTBSection
        '
        Me.LabelTBSection.Location = New System.Drawing.Point(-8, 120)
        Me.LabelTBSection.Name = "LabelTBSection"
        Me.LabelTBSection.Size = New System.Drawing.Size(153, 13)
        Me.LabelTBSection.TabIndex = 89
        Me.LabelTBSection.Text = "Select Tieback Section"
        Me.LabelTBSection.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_PrestressOptions
        '
        Me.GRB_PrestressOptions.Controls.Add(Me.PAN_PRESTRESS)
        Me.GRB_PrestressOptions.Controls.Add(Me.CHK_AdjustPrestress)
        Me.GRB_PrestressOptions.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.GRB_PrestressOptions.Location = New System.Drawing.Point(21, 173)
        Me.GRB_PrestressOptions.Name = "GRB_PrestressOptions"
        Me.GRB_PrestressOptions.Size = New System.Drawing.Size(314, 51)
        Me.GRB_PrestressOptions.TabIndex = 91
        Me.GRB_PrestressOptions.TabStop = False
        Me.GRB_PrestressOptions.Text = "Prestress options "
        '
        'PAN_PRESTRESS
        '
        Me.PAN_PRESTRESS.Controls.Add(Me.TXT_Prestress)
        Me.PAN_PRESTRESS.Controls.Add(Me.LAB_F8)
        Me.PAN_PRESTRESS.Dock = System.Windows.Forms.DockStyle.Right
        Me.PAN_PRESTRESS.Location = New System.Drawing.Point(131, 16)
        Me.PAN_PRESTRESS.Name = "PAN_PRESTRESS"
        Me.PAN_PRESTRESS.Size = New System.Drawing.Size(180, 32)
        Me.PAN_PRESTRESS.TabIndex = 26
        Me.PAN_PRESTRESS.Visible = False
        '
        'TXT_Prestress
        '
        Me.TXT_Prestress.BackColor = System.Drawing.Color.White
        Me.TXT_Prestress.Location = New System.Drawing.Point(3, 6)
        Me.TXT_Prestress.Name = "TXT_Prestress"
        Me.TXT_Prestress.Size = New System.Drawing.Size(58, 20)
        Me.TXT_Prestress.TabIndex = 17
        Me.TXT_Prestress.Text = "0"
        '
        'LAB_F8
        '
        Me.LAB_F8.Location = New System.Drawing.Point(61, 7)
        Me.LAB_F8.Name = "LAB_F8"
        Me.LAB_F8.Size = New System.Drawing.Size(38, 16)
        Me.LAB_F8.TabIndex = 18
        Me.LAB_F8.Text = "k"
        Me.LAB_F8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CHK_AdjustPrestress
        '
        Me.CHK_AdjustPrestress.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_AdjustPrestress.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_AdjustPrestress.Location = New System.Drawing.Point(3, 16)
        Me.CHK_AdjustPrestress.Name = "CHK_AdjustPrestress"
        Me.CHK_AdjustPrestress.Size = New System.Drawing.Size(122, 32)
        Me.CHK_AdjustPrestress.TabIndex = 16
        Me.CHK_AdjustPrestress.Text = "Adjust Support Prestress"
        '
        'CBX_SEC
        '
        Me.CBX_SEC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SEC.FormattingEnabled = True
        Me.CBX_SEC.Location = New System.Drawing.Point(151, 117)
        Me.CBX_SEC.Name = "CBX_SEC"
        Me.CBX_SEC.Size = New System.Drawing.Size(167, 21)
        Me.CBX_SEC.TabIndex = 92
        '
        'CBX_PileTypeMethod
        '
        Me.CBX_PileTypeMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_PileTypeMethod.Items.AddRange(New Object() {"DRILLED", "DRIVEN", "CAISSON", "MICROPILE", "CFA: Cont. Flight Auger", "Drilled in Displacement"})
        Me.CBX_PileTypeMethod.Location = New System.Drawing.Point(152, 7)
        Me.CBX_PileTypeMethod.Name = "CBX_PileTypeMethod"
        Me.CBX_PileTypeMethod.Size = New System.Drawing.Size(247, 21)
        Me.CBX_PileTypeMethod.TabIndex = 94
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(37, 9)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(109, 19)
        Me.Label34.TabIndex = 93
        Me.Label34.Text = "Installation method"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'PAN_PILEMETHODS
        '
        Me.PAN_PILEMETHODS.Controls.Add(Me.CBX_PileTypeMethod)
        Me.PAN_PILEMETHODS.Controls.Add(Me.Label34)
        Me.PAN_PILEMETHODS.Location = New System.Drawing.Point(0, 139)
        Me.PAN_PILEMETHODS.Name = "PAN_PILEMETHODS"
        Me.PAN_PILEMETHODS.Size = New System.Drawing.Size(438, 34)
        Me.PAN_PILEMETHODS.TabIndex = 95
        Me.PAN_PILEMETHODS.Visible = False
        '
        'PAN_L
        '
        Me.PAN_L.Controls.Add(Me.LAB_L2)
        Me.PAN_L.Controls.Add(Me.LAB_L1)
        Me.PAN_L.Controls.Add(Me.TXT_Lfix)
        Me.PAN_L.Controls.Add(Me.LabelLfix)
        Me.PAN_L.Controls.Add(Me.TXT_Lfree)
        Me.PAN_L.Controls.Add(Me.LabelLFree)
        Me.PAN_L.Location = New System.Drawing.Point(0, 81)
        Me.PAN_L.Name = "PAN_L"
        Me.PAN_L.Size = New System.Drawing.Size(445, 34)
        Me.PAN_L.TabIndex = 96
        '
        'PAN_BOTTOM_SLAB
        '
        Me.PAN_BOTTOM_SLAB.Controls.Add(Me.CBX_SLAB_BOTTOM)
        Me.PAN_BOTTOM_SLAB.Controls.Add(Me.Label1)
        Me.PAN_BOTTOM_SLAB.Location = New System.Drawing.Point(0, 231)
        Me.PAN_BOTTOM_SLAB.Name = "PAN_BOTTOM_SLAB"
        Me.PAN_BOTTOM_SLAB.Size = New System.Drawing.Size(437, 42)
        Me.PAN_BOTTOM_SLAB.TabIndex = 97
        '
        'CBX_SLAB_BOTTOM
        '
        Me.CBX_SLAB_BOTTOM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SLAB_BOTTOM.FormattingEnabled = True
        Me.CBX_SLAB_BOTTOM.Location = New System.Drawing.Point(152, 3)
        Me.CBX_SLAB_BOTTOM.Name = "CBX_SLAB_BOTTOM"
        Me.CBX_SLAB_BOTTOM.Size = New System.Drawing.Size(167, 21)
        Me.CBX_SLAB_BOTTOM.TabIndex = 78
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(18, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(128, 18)
        Me.Label1.TabIndex = 77
        Me.Label1.Text = "Bottom slab"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FRM_TIEDOWN_WIZ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(439, 314)
        Me.Controls.Add(Me.PAN_BOTTOM_SLAB)
        Me.Controls.Add(Me.PAN_L)
        Me.Controls.Add(Me.PAN_PILEMETHODS)
        Me.Controls.Add(Me.CBX_SEC)
        Me.Controls.Add(Me.GRB_PrestressOptions)
        Me.Controls.Add(Me.LabelTBSection)
        Me.Controls.Add(Me.LAB_L4)
        Me.Controls.Add(Me.LAB_L3)
        Me.Controls.Add(Me.TXT_ySTART)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.TXT_xSTART)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.CBX_SLAB_START)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TIEDOWN_WIZ"
        Me.Text = "Tiedown wizard generator"
        Me.Panel1.ResumeLayout(False)
        Me.GRB_PrestressOptions.ResumeLayout(False)
        Me.PAN_PRESTRESS.ResumeLayout(False)
        Me.PAN_PRESTRESS.PerformLayout()
        Me.PAN_PILEMETHODS.ResumeLayout(False)
        Me.PAN_L.ResumeLayout(False)
        Me.PAN_L.PerformLayout()
        Me.PAN_BOTTOM_SLAB.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Friend WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents CBX_SLAB_START As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_ySTART As Elegant.Ui.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_xSTART As Elegant.Ui.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lfix As Elegant.Ui.TextBox
    Friend WithEvents LabelLfix As System.Windows.Forms.Label
    Friend WithEvents TXT_Lfree As Elegant.Ui.TextBox
    Friend WithEvents LabelLFree As System.Windows.Forms.Label
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents LabelTBSection As System.Windows.Forms.Label
    Friend WithEvents GRB_PrestressOptions As System.Windows.Forms.GroupBox
    Friend WithEvents PAN_PRESTRESS As System.Windows.Forms.Panel
    Friend WithEvents TXT_Prestress As System.Windows.Forms.TextBox
    Friend WithEvents LAB_F8 As System.Windows.Forms.Label
    Friend WithEvents CHK_AdjustPrestress As System.Windows.Forms.CheckBox
    Friend WithEvents CBX_SEC As System.Windows.Forms.ComboBox
    Friend WithEvents CBX_PileTypeMethod As System.Windows.Forms.ComboBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents PAN_PILEMETHODS As System.Windows.Forms.Panel
    Friend WithEvents PAN_L As System.Windows.Forms.Panel
    Friend WithEvents PAN_BOTTOM_SLAB As System.Windows.Forms.Panel
    Friend WithEvents CBX_SLAB_BOTTOM As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
