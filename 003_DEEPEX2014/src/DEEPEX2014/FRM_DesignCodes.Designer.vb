Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_DesignCodes
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Tab_Steel As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage

    Friend WithEvents CodeOptionAASHTO_2000_ALL As System.Windows.Forms.RadioButton
    Friend WithEvents CodeOptionLRFD3 As System.Windows.Forms.RadioButton
    Friend WithEvents CodeOptionLRFD As System.Windows.Forms.RadioButton
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents CodeOptionASD As System.Windows.Forms.RadioButton


    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents BTNOk As System.Windows.Forms.Button

    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RB_AASHTO2000service_STLcode As System.Windows.Forms.RadioButton
    Friend WithEvents RB_ASD_STLcode As System.Windows.Forms.RadioButton
    Friend WithEvents RB_LRFD3_STLcode As System.Windows.Forms.RadioButton
    Friend WithEvents RB_LRFD2_STLcode As System.Windows.Forms.RadioButton
    Friend WithEvents RB_AASHTO2000ult_STLcode As System.Windows.Forms.RadioButton
    Friend WithEvents CodeOptionAASHTO_2000_ULT As System.Windows.Forms.RadioButton

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_DesignCodes))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.Tab_Steel = New System.Windows.Forms.TabPage()
        Me.CodeOptionAASHTO_2000_ULT = New System.Windows.Forms.RadioButton()
        Me.CodeOptionAASHTO_2000_ALL = New System.Windows.Forms.RadioButton()
        Me.CodeOptionLRFD3 = New System.Windows.Forms.RadioButton()
        Me.CodeOptionLRFD = New System.Windows.Forms.RadioButton()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.CodeOptionASD = New System.Windows.Forms.RadioButton()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RB_AASHTO2000ult_STLcode = New System.Windows.Forms.RadioButton()
        Me.RB_LRFD2_STLcode = New System.Windows.Forms.RadioButton()
        Me.RB_LRFD3_STLcode = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RB_AASHTO2000service_STLcode = New System.Windows.Forms.RadioButton()
        Me.RB_ASD_STLcode = New System.Windows.Forms.RadioButton()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.TabControl1.SuspendLayout()
        Me.Tab_Steel.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.Tab_Steel)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(304, 176)
        Me.TabControl1.TabIndex = 0
        '
        'Tab_Steel
        '
        Me.Tab_Steel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.Tab_Steel.Controls.Add(Me.CodeOptionAASHTO_2000_ULT)
        Me.Tab_Steel.Controls.Add(Me.CodeOptionAASHTO_2000_ALL)
        Me.Tab_Steel.Controls.Add(Me.CodeOptionLRFD3)
        Me.Tab_Steel.Controls.Add(Me.CodeOptionLRFD)
        Me.Tab_Steel.Controls.Add(Me.Label47)
        Me.Tab_Steel.Controls.Add(Me.CodeOptionASD)
        Me.Tab_Steel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.Tab_Steel.Location = New System.Drawing.Point(4, 22)
        Me.Tab_Steel.Name = "Tab_Steel"
        Me.Tab_Steel.Size = New System.Drawing.Size(296, 150)
        Me.Tab_Steel.TabIndex = 0
        Me.Tab_Steel.Text = "Steel Design"
        '
        'CodeOptionAASHTO_2000_ULT
        '
        Me.CodeOptionAASHTO_2000_ULT.Location = New System.Drawing.Point(8, 128)
        Me.CodeOptionAASHTO_2000_ULT.Name = "CodeOptionAASHTO_2000_ULT"
        Me.CodeOptionAASHTO_2000_ULT.Size = New System.Drawing.Size(272, 16)
        Me.CodeOptionAASHTO_2000_ULT.TabIndex = 13
        Me.CodeOptionAASHTO_2000_ULT.Text = "AASHTO 2000 (Strength Design)"
        '
        'CodeOptionAASHTO_2000_ALL
        '
        Me.CodeOptionAASHTO_2000_ALL.Location = New System.Drawing.Point(8, 112)
        Me.CodeOptionAASHTO_2000_ALL.Name = "CodeOptionAASHTO_2000_ALL"
        Me.CodeOptionAASHTO_2000_ALL.Size = New System.Drawing.Size(272, 16)
        Me.CodeOptionAASHTO_2000_ALL.TabIndex = 12
        Me.CodeOptionAASHTO_2000_ALL.Text = "AASHTO 2000 (Service Design)"
        '
        'CodeOptionLRFD3
        '
        Me.CodeOptionLRFD3.Location = New System.Drawing.Point(8, 80)
        Me.CodeOptionLRFD3.Name = "CodeOptionLRFD3"
        Me.CodeOptionLRFD3.Size = New System.Drawing.Size(272, 32)
        Me.CodeOptionLRFD3.TabIndex = 11
        Me.CodeOptionLRFD3.Text = "LRFD 2003, (Load Factor Resistance Design, 3rd Edition)"
        '
        'CodeOptionLRFD
        '
        Me.CodeOptionLRFD.Location = New System.Drawing.Point(8, 48)
        Me.CodeOptionLRFD.Name = "CodeOptionLRFD"
        Me.CodeOptionLRFD.Size = New System.Drawing.Size(264, 32)
        Me.CodeOptionLRFD.TabIndex = 10
        Me.CodeOptionLRFD.Text = "LRFD 2000, (Load Factor Resistance Design, 2nd Edition)"
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(8, 8)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(224, 16)
        Me.Label47.TabIndex = 9
        Me.Label47.Text = "Select Design Code for Retaining Wall"
        '
        'CodeOptionASD
        '
        Me.CodeOptionASD.Checked = True
        Me.CodeOptionASD.Location = New System.Drawing.Point(8, 24)
        Me.CodeOptionASD.Name = "CodeOptionASD"
        Me.CodeOptionASD.Size = New System.Drawing.Size(272, 24)
        Me.CodeOptionASD.TabIndex = 8
        Me.CodeOptionASD.TabStop = True
        Me.CodeOptionASD.Text = "ASD 1991 9th Edition, (Allowable Stress Design)"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.RadioButton1)
        Me.TabPage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(296, 150)
        Me.TabPage1.TabIndex = 1
        Me.TabPage1.Text = "Concrete Design"
        '
        'RadioButton1
        '
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(8, 8)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(80, 24)
        Me.RadioButton1.TabIndex = 9
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "ACI 2002"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(296, 150)
        Me.TabPage2.TabIndex = 2
        Me.TabPage2.Text = "Steel Supports"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RB_AASHTO2000ult_STLcode)
        Me.GroupBox2.Controls.Add(Me.RB_LRFD2_STLcode)
        Me.GroupBox2.Controls.Add(Me.RB_LRFD3_STLcode)
        Me.GroupBox2.Location = New System.Drawing.Point(144, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(144, 136)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Ultimate Design"
        '
        'RB_AASHTO2000ult_STLcode
        '
        Me.RB_AASHTO2000ult_STLcode.Location = New System.Drawing.Point(8, 80)
        Me.RB_AASHTO2000ult_STLcode.Name = "RB_AASHTO2000ult_STLcode"
        Me.RB_AASHTO2000ult_STLcode.Size = New System.Drawing.Size(112, 40)
        Me.RB_AASHTO2000ult_STLcode.TabIndex = 15
        Me.RB_AASHTO2000ult_STLcode.Text = "AASHTO 2000 (Strength Design)"
        '
        'RB_LRFD2_STLcode
        '
        Me.RB_LRFD2_STLcode.Location = New System.Drawing.Point(8, 16)
        Me.RB_LRFD2_STLcode.Name = "RB_LRFD2_STLcode"
        Me.RB_LRFD2_STLcode.Size = New System.Drawing.Size(120, 32)
        Me.RB_LRFD2_STLcode.TabIndex = 12
        Me.RB_LRFD2_STLcode.Text = "LRFD,  2nd Edition"
        '
        'RB_LRFD3_STLcode
        '
        Me.RB_LRFD3_STLcode.Location = New System.Drawing.Point(8, 48)
        Me.RB_LRFD3_STLcode.Name = "RB_LRFD3_STLcode"
        Me.RB_LRFD3_STLcode.Size = New System.Drawing.Size(120, 32)
        Me.RB_LRFD3_STLcode.TabIndex = 13
        Me.RB_LRFD3_STLcode.Text = "LRFD 2003, 3rd Edition"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.RB_AASHTO2000service_STLcode)
        Me.GroupBox1.Controls.Add(Me.RB_ASD_STLcode)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(136, 136)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Service Design"
        '
        'RB_AASHTO2000service_STLcode
        '
        Me.RB_AASHTO2000service_STLcode.Location = New System.Drawing.Point(8, 64)
        Me.RB_AASHTO2000service_STLcode.Name = "RB_AASHTO2000service_STLcode"
        Me.RB_AASHTO2000service_STLcode.Size = New System.Drawing.Size(104, 48)
        Me.RB_AASHTO2000service_STLcode.TabIndex = 14
        Me.RB_AASHTO2000service_STLcode.Text = "AASHTO 2000 (Service Design)"
        '
        'RB_ASD_STLcode
        '
        Me.RB_ASD_STLcode.Checked = True
        Me.RB_ASD_STLcode.Location = New System.Drawing.Point(8, 16)
        Me.RB_ASD_STLcode.Name = "RB_ASD_STLcode"
        Me.RB_ASD_STLcode.Size = New System.Drawing.Size(120, 48)
        Me.RB_ASD_STLcode.TabIndex = 13
        Me.RB_ASD_STLcode.TabStop = True
        Me.RB_ASD_STLcode.Text = "ASD 1991 9th Edition, (Allowable Stress Design)"
        '
        'BTNCancel
        '
        Me.BTNCancel.Location = New System.Drawing.Point(248, 184)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(48, 24)
        Me.BTNCancel.TabIndex = 25
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Location = New System.Drawing.Point(184, 184)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(56, 24)
        Me.BTNOk.TabIndex = 24
        Me.BTNOk.Text = "OK"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_DesignCodes
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(302, 212)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOk)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_DesignCodes"
        Me.Text = "Desing Codes"
        Me.TabControl1.ResumeLayout(False)
        Me.Tab_Steel.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
