Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_HDD_ProfileWizard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_HDD_ProfileWizard))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TXT_EntryAngle = New System.Windows.Forms.TextBox()
        Me.LAB_L3 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TXT_Rentry = New System.Windows.Forms.TextBox()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_ELhor = New System.Windows.Forms.TextBox()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_Rexit = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TXT_ExitAngle = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TXT_Lexit = New System.Windows.Forms.TextBox()
        Me.LAB_L4 = New System.Windows.Forms.Label()
        Me.LAB_L5 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TXT_Lentry = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 303)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(807, 28)
        Me.Panel1.TabIndex = 6
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "69a7689d-851f-416a-a9de-ca4e2b7fd3e3"
        Me.BTNOk.Location = New System.Drawing.Point(671, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(50, 28)
        Me.BTNOk.TabIndex = 21
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(721, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(36, 28)
        Me.Panel2.TabIndex = 23
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "6449e291-ba8e-49cf-8c90-725f35f396c6"
        Me.BTNCancel.Location = New System.Drawing.Point(757, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(50, 28)
        Me.BTNCancel.TabIndex = 22
        Me.BTNCancel.Text = "Cancel"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LAB_L5)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.TXT_Lentry)
        Me.GroupBox1.Controls.Add(Me.LAB_L4)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.TXT_Lexit)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.TXT_EntryAngle)
        Me.GroupBox1.Controls.Add(Me.LAB_L3)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.TXT_Rentry)
        Me.GroupBox1.Controls.Add(Me.LAB_L2)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TXT_ELhor)
        Me.GroupBox1.Controls.Add(Me.LAB_L1)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.TXT_Rexit)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.TXT_ExitAngle)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(807, 303)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "HDD Elevation Wizard Options"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(764, 247)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 20)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "deg"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(643, 247)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 20)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Entry angle"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_EntryAngle
        '
        Me.TXT_EntryAngle.BackColor = System.Drawing.Color.White
        Me.TXT_EntryAngle.Location = New System.Drawing.Point(708, 247)
        Me.TXT_EntryAngle.Name = "TXT_EntryAngle"
        Me.TXT_EntryAngle.Size = New System.Drawing.Size(54, 20)
        Me.TXT_EntryAngle.TabIndex = 12
        '
        'LAB_L3
        '
        Me.LAB_L3.Location = New System.Drawing.Point(599, 246)
        Me.LAB_L3.Name = "LAB_L3"
        Me.LAB_L3.Size = New System.Drawing.Size(43, 20)
        Me.LAB_L3.TabIndex = 11
        Me.LAB_L3.Text = "deg"
        Me.LAB_L3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(475, 245)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 20)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "R.entry"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Rentry
        '
        Me.TXT_Rentry.BackColor = System.Drawing.Color.White
        Me.TXT_Rentry.Location = New System.Drawing.Point(540, 246)
        Me.TXT_Rentry.Name = "TXT_Rentry"
        Me.TXT_Rentry.Size = New System.Drawing.Size(54, 20)
        Me.TXT_Rentry.TabIndex = 9
        '
        'LAB_L2
        '
        Me.LAB_L2.Location = New System.Drawing.Point(450, 246)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(43, 20)
        Me.LAB_L2.TabIndex = 8
        Me.LAB_L2.Text = "deg"
        Me.LAB_L2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(326, 246)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(61, 20)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "EL.hor"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ELhor
        '
        Me.TXT_ELhor.BackColor = System.Drawing.Color.White
        Me.TXT_ELhor.Location = New System.Drawing.Point(391, 246)
        Me.TXT_ELhor.Name = "TXT_ELhor"
        Me.TXT_ELhor.Size = New System.Drawing.Size(54, 20)
        Me.TXT_ELhor.TabIndex = 6
        '
        'LAB_L1
        '
        Me.LAB_L1.Location = New System.Drawing.Point(287, 246)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(43, 20)
        Me.LAB_L1.TabIndex = 5
        Me.LAB_L1.Text = "deg"
        Me.LAB_L1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(161, 246)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 20)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "R.exit"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Rexit
        '
        Me.TXT_Rexit.BackColor = System.Drawing.Color.White
        Me.TXT_Rexit.Location = New System.Drawing.Point(228, 246)
        Me.TXT_Rexit.Name = "TXT_Rexit"
        Me.TXT_Rexit.Size = New System.Drawing.Size(54, 20)
        Me.TXT_Rexit.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(127, 246)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "deg"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 246)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(61, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Exit angle"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_ExitAngle
        '
        Me.TXT_ExitAngle.BackColor = System.Drawing.Color.White
        Me.TXT_ExitAngle.Location = New System.Drawing.Point(71, 246)
        Me.TXT_ExitAngle.Name = "TXT_ExitAngle"
        Me.TXT_ExitAngle.Size = New System.Drawing.Size(54, 20)
        Me.TXT_ExitAngle.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(3, 16)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(801, 224)
        Me.Panel3.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(6, 272)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(61, 20)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Lexit"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lexit
        '
        Me.TXT_Lexit.BackColor = System.Drawing.Color.White
        Me.TXT_Lexit.Location = New System.Drawing.Point(71, 272)
        Me.TXT_Lexit.Name = "TXT_Lexit"
        Me.TXT_Lexit.Size = New System.Drawing.Size(54, 20)
        Me.TXT_Lexit.TabIndex = 15
        '
        'LAB_L4
        '
        Me.LAB_L4.Location = New System.Drawing.Point(127, 271)
        Me.LAB_L4.Name = "LAB_L4"
        Me.LAB_L4.Size = New System.Drawing.Size(54, 20)
        Me.LAB_L4.TabIndex = 17
        Me.LAB_L4.Text = "deg"
        Me.LAB_L4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LAB_L5
        '
        Me.LAB_L5.Location = New System.Drawing.Point(764, 272)
        Me.LAB_L5.Name = "LAB_L5"
        Me.LAB_L5.Size = New System.Drawing.Size(54, 20)
        Me.LAB_L5.TabIndex = 20
        Me.LAB_L5.Text = "deg"
        Me.LAB_L5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(643, 273)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(61, 20)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Lentry"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_Lentry
        '
        Me.TXT_Lentry.BackColor = System.Drawing.Color.White
        Me.TXT_Lentry.Location = New System.Drawing.Point(708, 273)
        Me.TXT_Lentry.Name = "TXT_Lentry"
        Me.TXT_Lentry.Size = New System.Drawing.Size(54, 20)
        Me.TXT_Lentry.TabIndex = 18
        '
        'FRM_HDD_ProfileWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(807, 331)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_HDD_ProfileWizard"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "HDD Elevation Profile Wizard"
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TXT_EntryAngle As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TXT_Rentry As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_ELhor As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_Rexit As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_ExitAngle As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents LAB_L5 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lentry As System.Windows.Forms.TextBox
    Friend WithEvents LAB_L4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TXT_Lexit As System.Windows.Forms.TextBox
End Class
End Namespace
