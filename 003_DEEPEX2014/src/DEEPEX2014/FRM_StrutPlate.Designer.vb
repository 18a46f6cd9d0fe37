Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_StrutPlate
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBX_Type = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PAN_B1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_Bstart = New System.Windows.Forms.TextBox()
        Me.LAB_DX4 = New System.Windows.Forms.Label()
        Me.LAB_DX1 = New System.Windows.Forms.Label()
        Me.D_D = New System.Windows.Forms.Label()
        Me.TXT_t = New System.Windows.Forms.TextBox()
        Me.TXT_Dstart = New System.Windows.Forms.TextBox()
        Me.LAB_DX2 = New System.Windows.Forms.Label()
        Me.TXT_tfLab = New System.Windows.Forms.Label()
        Me.GRB_StiffL = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TXT_Number = New System.Windows.Forms.TextBox()
        Me.LAB_DX9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LAB_DX5 = New System.Windows.Forms.Label()
        Me.TXT_Tstiff = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_StiffL_Bot = New System.Windows.Forms.TextBox()
        Me.LAB_DX6 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TXT_StiffL_Top = New System.Windows.Forms.TextBox()
        Me.LAB_DX10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TXT_StiffL_D = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.CHK_UseStiff = New System.Windows.Forms.CheckBox()
        Me.CHK_Use = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PAN_B1.SuspendLayout()
        Me.GRB_StiffL.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBX_Type)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(0, 20)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(387, 42)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "1. Shape type"
        '
        'CBX_Type
        '
        Me.CBX_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_Type.FormattingEnabled = True
        Me.CBX_Type.Items.AddRange(New Object() {"Circular", "Rectangular"})
        Me.CBX_Type.Location = New System.Drawing.Point(13, 14)
        Me.CBX_Type.Name = "CBX_Type"
        Me.CBX_Type.Size = New System.Drawing.Size(327, 21)
        Me.CBX_Type.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(0, 62)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(387, 100)
        Me.GroupBox2.TabIndex = 48
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "2. Dimensions (basic element)"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PAN_B1)
        Me.Panel2.Controls.Add(Me.LAB_DX1)
        Me.Panel2.Controls.Add(Me.D_D)
        Me.Panel2.Controls.Add(Me.TXT_t)
        Me.Panel2.Controls.Add(Me.TXT_Dstart)
        Me.Panel2.Controls.Add(Me.LAB_DX2)
        Me.Panel2.Controls.Add(Me.TXT_tfLab)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 16)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(381, 81)
        Me.Panel2.TabIndex = 1
        '
        'PAN_B1
        '
        Me.PAN_B1.Controls.Add(Me.Label2)
        Me.PAN_B1.Controls.Add(Me.TXT_Bstart)
        Me.PAN_B1.Controls.Add(Me.LAB_DX4)
        Me.PAN_B1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PAN_B1.Location = New System.Drawing.Point(0, 48)
        Me.PAN_B1.Name = "PAN_B1"
        Me.PAN_B1.Size = New System.Drawing.Size(381, 33)
        Me.PAN_B1.TabIndex = 8
        Me.PAN_B1.Visible = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(53, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 16)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Bstart"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Bstart
        '
        Me.TXT_Bstart.Location = New System.Drawing.Point(138, 3)
        Me.TXT_Bstart.Name = "TXT_Bstart"
        Me.TXT_Bstart.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Bstart.TabIndex = 9
        '
        'LAB_DX4
        '
        Me.LAB_DX4.Location = New System.Drawing.Point(186, 6)
        Me.LAB_DX4.Name = "LAB_DX4"
        Me.LAB_DX4.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX4.TabIndex = 10
        Me.LAB_DX4.Text = "in"
        '
        'LAB_DX1
        '
        Me.LAB_DX1.Location = New System.Drawing.Point(187, 7)
        Me.LAB_DX1.Name = "LAB_DX1"
        Me.LAB_DX1.Size = New System.Drawing.Size(49, 17)
        Me.LAB_DX1.TabIndex = 35
        Me.LAB_DX1.Text = "in"
        '
        'D_D
        '
        Me.D_D.Location = New System.Drawing.Point(-3, 29)
        Me.D_D.Name = "D_D"
        Me.D_D.Size = New System.Drawing.Size(141, 16)
        Me.D_D.TabIndex = 5
        Me.D_D.Text = "Depth or diameter"
        Me.D_D.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_t
        '
        Me.TXT_t.Location = New System.Drawing.Point(138, 5)
        Me.TXT_t.Name = "TXT_t"
        Me.TXT_t.Size = New System.Drawing.Size(48, 20)
        Me.TXT_t.TabIndex = 34
        '
        'TXT_Dstart
        '
        Me.TXT_Dstart.Location = New System.Drawing.Point(138, 27)
        Me.TXT_Dstart.Name = "TXT_Dstart"
        Me.TXT_Dstart.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Dstart.TabIndex = 6
        '
        'LAB_DX2
        '
        Me.LAB_DX2.Location = New System.Drawing.Point(186, 30)
        Me.LAB_DX2.Name = "LAB_DX2"
        Me.LAB_DX2.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX2.TabIndex = 7
        Me.LAB_DX2.Text = "in"
        '
        'TXT_tfLab
        '
        Me.TXT_tfLab.Location = New System.Drawing.Point(9, 7)
        Me.TXT_tfLab.Name = "TXT_tfLab"
        Me.TXT_tfLab.Size = New System.Drawing.Size(127, 14)
        Me.TXT_tfLab.TabIndex = 33
        Me.TXT_tfLab.Text = "Thickness"
        Me.TXT_tfLab.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'GRB_StiffL
        '
        Me.GRB_StiffL.Controls.Add(Me.Label3)
        Me.GRB_StiffL.Controls.Add(Me.TXT_Number)
        Me.GRB_StiffL.Controls.Add(Me.LAB_DX9)
        Me.GRB_StiffL.Controls.Add(Me.Label5)
        Me.GRB_StiffL.Controls.Add(Me.LAB_DX5)
        Me.GRB_StiffL.Controls.Add(Me.TXT_Tstiff)
        Me.GRB_StiffL.Controls.Add(Me.Label1)
        Me.GRB_StiffL.Controls.Add(Me.TXT_StiffL_Bot)
        Me.GRB_StiffL.Controls.Add(Me.LAB_DX6)
        Me.GRB_StiffL.Controls.Add(Me.Label13)
        Me.GRB_StiffL.Controls.Add(Me.TXT_StiffL_Top)
        Me.GRB_StiffL.Controls.Add(Me.LAB_DX10)
        Me.GRB_StiffL.Controls.Add(Me.Label11)
        Me.GRB_StiffL.Controls.Add(Me.TXT_StiffL_D)
        Me.GRB_StiffL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GRB_StiffL.Enabled = False
        Me.GRB_StiffL.Location = New System.Drawing.Point(3, 45)
        Me.GRB_StiffL.Name = "GRB_StiffL"
        Me.GRB_StiffL.Size = New System.Drawing.Size(381, 94)
        Me.GRB_StiffL.TabIndex = 49
        Me.GRB_StiffL.TabStop = False
        Me.GRB_StiffL.Text = "3.1 Stiffener dimensions"
        Me.GRB_StiffL.Visible = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(212, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 26)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Number of plates"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Number
        '
        Me.TXT_Number.Location = New System.Drawing.Point(289, 44)
        Me.TXT_Number.Name = "TXT_Number"
        Me.TXT_Number.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Number.TabIndex = 17
        '
        'LAB_DX9
        '
        Me.LAB_DX9.Location = New System.Drawing.Point(186, 18)
        Me.LAB_DX9.Name = "LAB_DX9"
        Me.LAB_DX9.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX9.TabIndex = 7
        Me.LAB_DX9.Text = "in"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(213, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 18)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Thick."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_DX5
        '
        Me.LAB_DX5.Location = New System.Drawing.Point(337, 17)
        Me.LAB_DX5.Name = "LAB_DX5"
        Me.LAB_DX5.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX5.TabIndex = 15
        Me.LAB_DX5.Text = "in"
        '
        'TXT_Tstiff
        '
        Me.TXT_Tstiff.Location = New System.Drawing.Point(289, 15)
        Me.TXT_Tstiff.Name = "TXT_Tstiff"
        Me.TXT_Tstiff.Size = New System.Drawing.Size(48, 20)
        Me.TXT_Tstiff.TabIndex = 14
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 69)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 17)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Stiffener Length Bot"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StiffL_Bot
        '
        Me.TXT_StiffL_Bot.Location = New System.Drawing.Point(138, 67)
        Me.TXT_StiffL_Bot.Name = "TXT_StiffL_Bot"
        Me.TXT_StiffL_Bot.Size = New System.Drawing.Size(48, 20)
        Me.TXT_StiffL_Bot.TabIndex = 12
        '
        'LAB_DX6
        '
        Me.LAB_DX6.Location = New System.Drawing.Point(186, 70)
        Me.LAB_DX6.Name = "LAB_DX6"
        Me.LAB_DX6.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX6.TabIndex = 13
        Me.LAB_DX6.Text = "in"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(3, 43)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(135, 17)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Stiffener Length Top"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StiffL_Top
        '
        Me.TXT_StiffL_Top.Location = New System.Drawing.Point(138, 41)
        Me.TXT_StiffL_Top.Name = "TXT_StiffL_Top"
        Me.TXT_StiffL_Top.Size = New System.Drawing.Size(48, 20)
        Me.TXT_StiffL_Top.TabIndex = 9
        '
        'LAB_DX10
        '
        Me.LAB_DX10.Location = New System.Drawing.Point(186, 44)
        Me.LAB_DX10.Name = "LAB_DX10"
        Me.LAB_DX10.Size = New System.Drawing.Size(40, 16)
        Me.LAB_DX10.TabIndex = 10
        Me.LAB_DX10.Text = "in"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(53, 17)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(85, 16)
        Me.Label11.TabIndex = 5
        Me.Label11.Text = "Stiffener Depth"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_StiffL_D
        '
        Me.TXT_StiffL_D.Location = New System.Drawing.Point(138, 15)
        Me.TXT_StiffL_D.Name = "TXT_StiffL_D"
        Me.TXT_StiffL_D.Size = New System.Drawing.Size(48, 20)
        Me.TXT_StiffL_D.TabIndex = 6
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GRB_StiffL)
        Me.GroupBox3.Controls.Add(Me.Panel4)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Enabled = False
        Me.GroupBox3.Location = New System.Drawing.Point(0, 162)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(387, 142)
        Me.GroupBox3.TabIndex = 50
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "3. Stiffeners"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.CHK_UseStiff)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel4.Location = New System.Drawing.Point(3, 16)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(381, 29)
        Me.Panel4.TabIndex = 3
        '
        'CHK_UseStiff
        '
        Me.CHK_UseStiff.AutoSize = True
        Me.CHK_UseStiff.Location = New System.Drawing.Point(9, 3)
        Me.CHK_UseStiff.Name = "CHK_UseStiff"
        Me.CHK_UseStiff.Size = New System.Drawing.Size(90, 17)
        Me.CHK_UseStiff.TabIndex = 0
        Me.CHK_UseStiff.Text = "Use stiffeners"
        Me.CHK_UseStiff.UseVisualStyleBackColor = True
        '
        'CHK_Use
        '
        Me.CHK_Use.AutoSize = True
        Me.CHK_Use.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_Use.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CHK_Use.Location = New System.Drawing.Point(0, 0)
        Me.CHK_Use.Name = "CHK_Use"
        Me.CHK_Use.Size = New System.Drawing.Size(387, 20)
        Me.CHK_Use.TabIndex = 51
        Me.CHK_Use.Text = "Use plate connection"
        Me.CHK_Use.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 304)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(387, 29)
        Me.Panel1.TabIndex = 52
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Id = "71848b90-0a67-4ddb-9c36-2ff2a48297fc"
        Me.BTNCancel.Location = New System.Drawing.Point(303, 3)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Id = "ce756679-8891-4d5e-a5a2-bc1a370e672e"
        Me.BTNOk.Location = New System.Drawing.Point(212, 3)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 23)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'FRM_StrutPlate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(387, 333)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.CHK_Use)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_StrutPlate"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Plate connection data"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.PAN_B1.ResumeLayout(False)
        Me.PAN_B1.PerformLayout()
        Me.GRB_StiffL.ResumeLayout(False)
        Me.GRB_StiffL.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBX_Type As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PAN_B1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_Bstart As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX4 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX1 As System.Windows.Forms.Label
    Friend WithEvents D_D As System.Windows.Forms.Label
    Friend WithEvents TXT_t As System.Windows.Forms.TextBox
    Friend WithEvents TXT_Dstart As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX2 As System.Windows.Forms.Label
    Friend WithEvents TXT_tfLab As System.Windows.Forms.Label
    Friend WithEvents GRB_StiffL As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_StiffL_Bot As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX6 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents TXT_StiffL_Top As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TXT_StiffL_D As System.Windows.Forms.TextBox
    Friend WithEvents LAB_DX9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents CHK_UseStiff As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_Use As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents LAB_DX5 As System.Windows.Forms.Label
    Friend WithEvents TXT_Tstiff As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TXT_Number As System.Windows.Forms.TextBox
End Class
End Namespace
