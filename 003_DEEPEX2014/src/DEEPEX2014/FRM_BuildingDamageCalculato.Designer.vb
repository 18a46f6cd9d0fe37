Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_BuildingDamageCalculato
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CHK_CrackWidth = New System.Windows.Forms.CheckBox()
        Me.CHK_BoscardinCording = New System.Windows.Forms.CheckBox()
        Me.CHK_Burland = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PAN_Dist = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_THETA = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_MethodDX = New System.Windows.Forms.ComboBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_DL = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_EXP = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNok = New System.Windows.Forms.Button()
        Me.BTN_Cancel = New System.Windows.Forms.Button()
        Me.CHK_OnlyLastStage = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.PAN_Dist.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CHK_CrackWidth
        '
        Me.CHK_CrackWidth.AutoSize = True
        Me.CHK_CrackWidth.Location = New System.Drawing.Point(6, 19)
        Me.CHK_CrackWidth.Name = "CHK_CrackWidth"
        Me.CHK_CrackWidth.Size = New System.Drawing.Size(82, 17)
        Me.CHK_CrackWidth.TabIndex = 0
        Me.CHK_CrackWidth.Text = "Crack width"
        Me.CHK_CrackWidth.UseVisualStyleBackColor = True
        '
        'CHK_BoscardinCording
        '
        Me.CHK_BoscardinCording.AutoSize = True
        Me.CHK_BoscardinCording.Location = New System.Drawing.Point(6, 42)
        Me.CHK_BoscardinCording.Name = "CHK_BoscardinCording"
        Me.CHK_BoscardinCording.Size = New System.Drawing.Size(160, 17)
        Me.CHK_BoscardinCording.TabIndex = 1
        Me.CHK_BoscardinCording.Text = "Boscardin and Cording chart"
        Me.CHK_BoscardinCording.UseVisualStyleBackColor = True
        '
        'CHK_Burland
        '
        Me.CHK_Burland.AutoSize = True
        Me.CHK_Burland.Location = New System.Drawing.Point(6, 65)
        Me.CHK_Burland.Name = "CHK_Burland"
        Me.CHK_Burland.Size = New System.Drawing.Size(206, 17)
        Me.CHK_Burland.TabIndex = 2
        Me.CHK_Burland.Text = "Burland 1979 chart (for hogging wallls)"
        Me.CHK_Burland.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CHK_OnlyLastStage)
        Me.GroupBox1.Controls.Add(Me.CHK_Burland)
        Me.GroupBox1.Controls.Add(Me.CHK_BoscardinCording)
        Me.GroupBox1.Controls.Add(Me.CHK_CrackWidth)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(335, 108)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Methods for checking Damage Category"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PAN_Dist)
        Me.GroupBox2.Controls.Add(Me.CBX_MethodDX)
        Me.GroupBox2.Controls.Add(Me.LAB_L1)
        Me.GroupBox2.Controls.Add(Me.TXT_DL)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.TXT_EXP)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(0, 108)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(335, 168)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Parameters for extrapolating horizontal movements and settlements"
        '
        'PAN_Dist
        '
        Me.PAN_Dist.Controls.Add(Me.Label4)
        Me.PAN_Dist.Controls.Add(Me.TXT_THETA)
        Me.PAN_Dist.Controls.Add(Me.Label3)
        Me.PAN_Dist.Location = New System.Drawing.Point(15, 45)
        Me.PAN_Dist.Name = "PAN_Dist"
        Me.PAN_Dist.Size = New System.Drawing.Size(319, 35)
        Me.PAN_Dist.TabIndex = 10
        Me.PAN_Dist.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(269, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "degrees"
        '
        'TXT_THETA
        '
        Me.TXT_THETA.Location = New System.Drawing.Point(207, 7)
        Me.TXT_THETA.Name = "TXT_THETA"
        Me.TXT_THETA.Size = New System.Drawing.Size(59, 20)
        Me.TXT_THETA.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(11, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(195, 15)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Distribution angle from horizontal"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_MethodDX
        '
        Me.CBX_MethodDX.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_MethodDX.FormattingEnabled = True
        Me.CBX_MethodDX.Items.AddRange(New Object() {"Extrapolate at elevation of footing", "Extrapolate to wall at default dip angle", "Extrapolate to wall at user dip angle"})
        Me.CBX_MethodDX.Location = New System.Drawing.Point(13, 25)
        Me.CBX_MethodDX.Name = "CBX_MethodDX"
        Me.CBX_MethodDX.Size = New System.Drawing.Size(310, 21)
        Me.CBX_MethodDX.TabIndex = 9
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(284, 118)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(45, 13)
        Me.LAB_L1.TabIndex = 8
        Me.LAB_L1.Text = "degrees"
        '
        'TXT_DL
        '
        Me.TXT_DL.Location = New System.Drawing.Point(222, 114)
        Me.TXT_DL.Name = "TXT_DL"
        Me.TXT_DL.Size = New System.Drawing.Size(59, 20)
        Me.TXT_DL.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(26, 116)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(195, 15)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Delta Length DL"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_EXP
        '
        Me.TXT_EXP.Location = New System.Drawing.Point(222, 88)
        Me.TXT_EXP.Name = "TXT_EXP"
        Me.TXT_EXP.Size = New System.Drawing.Size(59, 20)
        Me.TXT_EXP.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(168, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 15)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "EXP="
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 84)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Dx = Dx0 * (X/Lzero)^EXP"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNok)
        Me.Panel1.Controls.Add(Me.BTN_Cancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 273)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(335, 41)
        Me.Panel1.TabIndex = 5
        '
        'BTNok
        '
        Me.BTNok.Location = New System.Drawing.Point(171, 4)
        Me.BTNok.Name = "BTNok"
        Me.BTNok.Size = New System.Drawing.Size(69, 34)
        Me.BTNok.TabIndex = 1
        Me.BTNok.Text = "Ok"
        Me.BTNok.UseVisualStyleBackColor = True
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Location = New System.Drawing.Point(260, 3)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(69, 34)
        Me.BTN_Cancel.TabIndex = 0
        Me.BTN_Cancel.Text = "Cancel"
        Me.BTN_Cancel.UseVisualStyleBackColor = True
        '
        'CHK_OnlyLastStage
        '
        Me.CHK_OnlyLastStage.AutoSize = True
        Me.CHK_OnlyLastStage.Location = New System.Drawing.Point(6, 88)
        Me.CHK_OnlyLastStage.Name = "CHK_OnlyLastStage"
        Me.CHK_OnlyLastStage.Size = New System.Drawing.Size(200, 17)
        Me.CHK_OnlyLastStage.TabIndex = 3
        Me.CHK_OnlyLastStage.Text = "Examine only last stage for structures"
        Me.CHK_OnlyLastStage.UseVisualStyleBackColor = True
        '
        'FRM_BuildingDamageCalculato
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(232, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(335, 314)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_BuildingDamageCalculato"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Building damage calculation options"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.PAN_Dist.ResumeLayout(False)
        Me.PAN_Dist.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CHK_CrackWidth As CheckBox
    Friend WithEvents CHK_BoscardinCording As CheckBox
    Friend WithEvents CHK_Burland As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents TXT_THETA As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TXT_EXP As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents BTNok As Button
    Friend WithEvents BTN_Cancel As Button
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents TXT_DL As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents PAN_Dist As Panel
    Friend WithEvents CBX_MethodDX As ComboBox
    Friend WithEvents CHK_OnlyLastStage As CheckBox
End Class
End Namespace
