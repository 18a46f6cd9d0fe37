Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_Bolt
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
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.Panel_Bolts = New System.Windows.Forms.Panel()
        Me.LAB_DX4 = New System.Windows.Forms.Label()
        Me.TXT_HeadT = New System.Windows.Forms.TextBox()
        Me.Label4 = New Elegant.Ui.Label()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.TXT_HeadDiam = New System.Windows.Forms.TextBox()
        Me.Label3 = New Elegant.Ui.Label()
        Me.Label1 = New Elegant.Ui.Label()
        Me.CBX_ASTM = New System.Windows.Forms.ComboBox()
        Me.LAB_FY104 = New System.Windows.Forms.Label()
        Me.TXT_BoltFy = New System.Windows.Forms.TextBox()
        Me.Label31c = New Elegant.Ui.Label()
        Me.LAB_FY101 = New System.Windows.Forms.Label()
        Me.TXT_BoltFu = New System.Windows.Forms.TextBox()
        Me.Label147 = New Elegant.Ui.Label()
        Me.LAB_A11 = New System.Windows.Forms.Label()
        Me.TXT_BoltArea = New System.Windows.Forms.TextBox()
        Me.Label108c = New Elegant.Ui.Label()
        Me.LAB_DX3 = New System.Windows.Forms.Label()
        Me.TXT_BoltDiam = New System.Windows.Forms.TextBox()
        Me.Label143c = New Elegant.Ui.Label()
        Me.Label144 = New Elegant.Ui.Label()
        Me.CBX_Bolts = New System.Windows.Forms.ComboBox()
        Me.Panel3.SuspendLayout()
        Me.Panel_Bolts.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BTNOk)
        Me.Panel3.Controls.Add(Me.Panel8)
        Me.Panel3.Controls.Add(Me.BTNCancel)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel3.Location = New System.Drawing.Point(0, 235)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(264, 34)
        Me.Panel3.TabIndex = 85
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "862ce0e5-9f36-4b2e-b3fa-9540aa30ffa0"
        Me.BTNOk.Location = New System.Drawing.Point(95, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 34)
        Me.BTNOk.TabIndex = 68
        Me.BTNOk.Text = "OK"
        '
        'Panel8
        '
        Me.Panel8.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel8.Location = New System.Drawing.Point(170, 0)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(19, 34)
        Me.Panel8.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "17c53ec8-291f-4901-8c6f-4f271ad9269f"
        Me.BTNCancel.Location = New System.Drawing.Point(189, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 34)
        Me.BTNCancel.TabIndex = 69
        Me.BTNCancel.Text = "Cancel"
        '
        'Panel_Bolts
        '
        Me.Panel_Bolts.Controls.Add(Me.LAB_DX4)
        Me.Panel_Bolts.Controls.Add(Me.TXT_HeadT)
        Me.Panel_Bolts.Controls.Add(Me.Label4)
        Me.Panel_Bolts.Controls.Add(Me.LAB_DX2)
        Me.Panel_Bolts.Controls.Add(Me.TXT_HeadDiam)
        Me.Panel_Bolts.Controls.Add(Me.Label3)
        Me.Panel_Bolts.Controls.Add(Me.Label1)
        Me.Panel_Bolts.Controls.Add(Me.CBX_ASTM)
        Me.Panel_Bolts.Controls.Add(Me.LAB_FY104)
        Me.Panel_Bolts.Controls.Add(Me.TXT_BoltFy)
        Me.Panel_Bolts.Controls.Add(Me.Label31c)
        Me.Panel_Bolts.Controls.Add(Me.LAB_FY101)
        Me.Panel_Bolts.Controls.Add(Me.TXT_BoltFu)
        Me.Panel_Bolts.Controls.Add(Me.Label147)
        Me.Panel_Bolts.Controls.Add(Me.LAB_A11)
        Me.Panel_Bolts.Controls.Add(Me.TXT_BoltArea)
        Me.Panel_Bolts.Controls.Add(Me.Label108c)
        Me.Panel_Bolts.Controls.Add(Me.LAB_DX3)
        Me.Panel_Bolts.Controls.Add(Me.TXT_BoltDiam)
        Me.Panel_Bolts.Controls.Add(Me.Label143c)
        Me.Panel_Bolts.Controls.Add(Me.Label144)
        Me.Panel_Bolts.Controls.Add(Me.CBX_Bolts)
        Me.Panel_Bolts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel_Bolts.Location = New System.Drawing.Point(0, 0)
        Me.Panel_Bolts.Name = "Panel_Bolts"
        Me.Panel_Bolts.Size = New System.Drawing.Size(264, 235)
        Me.Panel_Bolts.TabIndex = 155
        '
        'LAB_DX4
        '
        Me.LAB_DX4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_DX4.Location = New System.Drawing.Point(162, 190)
        Me.LAB_DX4.Name = "LAB_DX4"
        Me.LAB_DX4.Size = New System.Drawing.Size(24, 16)
        Me.LAB_DX4.TabIndex = 138
        Me.LAB_DX4.Text = "in"
        '
        'TXT_HeadT
        '
        Me.TXT_HeadT.Location = New System.Drawing.Point(100, 187)
        Me.TXT_HeadT.Name = "TXT_HeadT"
        Me.TXT_HeadT.Size = New System.Drawing.Size(59, 20)
        Me.TXT_HeadT.TabIndex = 137
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(21, 190)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 14)
        Me.Label4.TabIndex = 136
        Me.Label4.Text = "Header Thick"
        Me.Label4.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX2
        '
        Me.LAB_DX2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_DX2.Location = New System.Drawing.Point(162, 164)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(24, 16)
        Me.LAB_DX2.TabIndex = 135
        Me.LAB_DX2.Text = "in"
        '
        'TXT_HeadDiam
        '
        Me.TXT_HeadDiam.Location = New System.Drawing.Point(100, 161)
        Me.TXT_HeadDiam.Name = "TXT_HeadDiam"
        Me.TXT_HeadDiam.Size = New System.Drawing.Size(59, 20)
        Me.TXT_HeadDiam.TabIndex = 134
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(21, 164)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 14)
        Me.Label3.TabIndex = 133
        Me.Label3.Text = "Header Diam"
        Me.Label3.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(23, 137)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 14)
        Me.Label1.TabIndex = 132
        Me.Label1.Text = "ASTM Type"
        Me.Label1.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_ASTM
        '
        Me.CBX_ASTM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_ASTM.FormattingEnabled = True
        Me.CBX_ASTM.Items.AddRange(New Object() {"Not Defined", "A325X", "A490X", "A325N", "A490N", "Grade60", "A307", "A449"})
        Me.CBX_ASTM.Location = New System.Drawing.Point(100, 134)
        Me.CBX_ASTM.Name = "CBX_ASTM"
        Me.CBX_ASTM.Size = New System.Drawing.Size(139, 21)
        Me.CBX_ASTM.TabIndex = 131
        '
        'LAB_FY104
        '
        Me.LAB_FY104.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FY104.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_FY104.Location = New System.Drawing.Point(162, 111)
        Me.LAB_FY104.Name = "LAB_FY104"
        Me.LAB_FY104.Size = New System.Drawing.Size(60, 16)
        Me.LAB_FY104.TabIndex = 130
        Me.LAB_FY104.Text = "in"
        '
        'TXT_BoltFy
        '
        Me.TXT_BoltFy.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_BoltFy.Location = New System.Drawing.Point(100, 108)
        Me.TXT_BoltFy.Name = "TXT_BoltFy"
        Me.TXT_BoltFy.Size = New System.Drawing.Size(59, 20)
        Me.TXT_BoltFy.TabIndex = 129
        '
        'Label31c
        '
        Me.Label31c.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label31c.Location = New System.Drawing.Point(22, 111)
        Me.Label31c.Name = "Label31c"
        Me.Label31c.Size = New System.Drawing.Size(74, 14)
        Me.Label31c.TabIndex = 128
        Me.Label31c.Text = "Bolt Fy"
        Me.Label31c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_FY101
        '
        Me.LAB_FY101.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_FY101.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_FY101.Location = New System.Drawing.Point(162, 87)
        Me.LAB_FY101.Name = "LAB_FY101"
        Me.LAB_FY101.Size = New System.Drawing.Size(60, 16)
        Me.LAB_FY101.TabIndex = 113
        Me.LAB_FY101.Text = "in"
        '
        'TXT_BoltFu
        '
        Me.TXT_BoltFu.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_BoltFu.Location = New System.Drawing.Point(100, 84)
        Me.TXT_BoltFu.Name = "TXT_BoltFu"
        Me.TXT_BoltFu.Size = New System.Drawing.Size(59, 20)
        Me.TXT_BoltFu.TabIndex = 112
        '
        'Label147
        '
        Me.Label147.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label147.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label147.Location = New System.Drawing.Point(22, 87)
        Me.Label147.Name = "Label147"
        Me.Label147.Size = New System.Drawing.Size(74, 14)
        Me.Label147.TabIndex = 111
        Me.Label147.Text = "Bolt Fu"
        Me.Label147.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_A11
        '
        Me.LAB_A11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LAB_A11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_A11.Location = New System.Drawing.Point(162, 60)
        Me.LAB_A11.Name = "LAB_A11"
        Me.LAB_A11.Size = New System.Drawing.Size(33, 16)
        Me.LAB_A11.TabIndex = 110
        Me.LAB_A11.Text = "in"
        '
        'TXT_BoltArea
        '
        Me.TXT_BoltArea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TXT_BoltArea.Location = New System.Drawing.Point(100, 58)
        Me.TXT_BoltArea.Name = "TXT_BoltArea"
        Me.TXT_BoltArea.Size = New System.Drawing.Size(59, 20)
        Me.TXT_BoltArea.TabIndex = 109
        '
        'Label108c
        '
        Me.Label108c.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label108c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label108c.Location = New System.Drawing.Point(22, 60)
        Me.Label108c.Name = "Label108c"
        Me.Label108c.Size = New System.Drawing.Size(74, 14)
        Me.Label108c.TabIndex = 108
        Me.Label108c.Text = "Bolt Area"
        Me.Label108c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX3
        '
        Me.LAB_DX3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.LAB_DX3.Location = New System.Drawing.Point(162, 35)
        Me.LAB_DX3.Name = "LAB_DX3"
        Me.LAB_DX3.Size = New System.Drawing.Size(24, 16)
        Me.LAB_DX3.TabIndex = 107
        Me.LAB_DX3.Text = "in"
        '
        'TXT_BoltDiam
        '
        Me.TXT_BoltDiam.Location = New System.Drawing.Point(100, 32)
        Me.TXT_BoltDiam.Name = "TXT_BoltDiam"
        Me.TXT_BoltDiam.Size = New System.Drawing.Size(59, 20)
        Me.TXT_BoltDiam.TabIndex = 106
        '
        'Label143c
        '
        Me.Label143c.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label143c.Location = New System.Drawing.Point(21, 35)
        Me.Label143c.Name = "Label143c"
        Me.Label143c.Size = New System.Drawing.Size(74, 14)
        Me.Label143c.TabIndex = 105
        Me.Label143c.Text = "Bolt Diam"
        Me.Label143c.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label144
        '
        Me.Label144.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Label144.Location = New System.Drawing.Point(14, 8)
        Me.Label144.Name = "Label144"
        Me.Label144.Size = New System.Drawing.Size(82, 14)
        Me.Label144.TabIndex = 104
        Me.Label144.Text = "Bolt Designation"
        Me.Label144.TextAlignment = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_Bolts
        '
        Me.CBX_Bolts.FormattingEnabled = True
        Me.CBX_Bolts.Location = New System.Drawing.Point(100, 5)
        Me.CBX_Bolts.Name = "CBX_Bolts"
        Me.CBX_Bolts.Size = New System.Drawing.Size(139, 21)
        Me.CBX_Bolts.TabIndex = 103
        '
        'FRM_Bolt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(264, 269)
        Me.Controls.Add(Me.Panel_Bolts)
        Me.Controls.Add(Me.Panel3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_Bolt"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Steel Bolt Data"
        Me.Panel3.ResumeLayout(False)
        Me.Panel_Bolts.ResumeLayout(False)
        Me.Panel_Bolts.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Private WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Private WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents Panel_Bolts As System.Windows.Forms.Panel
    Friend WithEvents LAB_FY104 As System.Windows.Forms.Label
    Friend WithEvents TXT_BoltFy As System.Windows.Forms.TextBox
    Friend WithEvents Label31c As Elegant.Ui.Label
    Friend WithEvents LAB_FY101 As System.Windows.Forms.Label
    Friend WithEvents TXT_BoltFu As System.Windows.Forms.TextBox
    Friend WithEvents Label147 As Elegant.Ui.Label
    Friend WithEvents LAB_A11 As System.Windows.Forms.Label
    Friend WithEvents TXT_BoltArea As System.Windows.Forms.TextBox
    Friend WithEvents Label108c As Elegant.Ui.Label
    Friend WithEvents LAB_DX3 As System.Windows.Forms.Label
    Friend WithEvents TXT_BoltDiam As System.Windows.Forms.TextBox
    Friend WithEvents Label143c As Elegant.Ui.Label
    Friend WithEvents Label144 As Elegant.Ui.Label
    Friend WithEvents CBX_Bolts As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As Elegant.Ui.Label
    Friend WithEvents CBX_ASTM As System.Windows.Forms.ComboBox
    Friend WithEvents LAB_DX2 As System.Windows.Forms.Label
    Friend WithEvents TXT_HeadDiam As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As Elegant.Ui.Label
    Friend WithEvents LAB_DX4 As System.Windows.Forms.Label
    Friend WithEvents TXT_HeadT As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As Elegant.Ui.Label
End Class
End Namespace
