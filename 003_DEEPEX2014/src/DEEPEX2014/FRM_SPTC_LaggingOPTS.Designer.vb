Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_SPTC_LaggingOPTS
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
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CHK_ApplyToALL = New Elegant.Ui.CheckBox()
        Me.BTNOk = New System.Windows.Forms.Button()
        Me.Panel6 = New Elegant.Ui.Panel()
        Me.BTNCancel = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_TYPE = New System.Windows.Forms.ComboBox()
        Me.PAN_D = New System.Windows.Forms.Panel()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_DEPTH = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBX_FS_MODE = New System.Windows.Forms.ComboBox()
        Me.PAN_FS = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_FS_NORMAL = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TXT_FS_Extreme = New System.Windows.Forms.TextBox()
        Me.Panel2.SuspendLayout
        Me.PAN_D.SuspendLayout
        Me.PAN_FS.SuspendLayout
        Me.SuspendLayout
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.CHK_ApplyToALL)
        Me.Panel2.Controls.Add(Me.BTNOk)
        Me.Panel2.Controls.Add(Me.Panel6)
        Me.Panel2.Controls.Add(Me.BTNCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 204)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(489, 32)
        Me.Panel2.TabIndex = 12
        '
        'CHK_ApplyToALL
        '
        Me.CHK_ApplyToALL.Dock = System.Windows.Forms.DockStyle.Left
        Me.CHK_ApplyToALL.Id = "2b540b83-8ff8-4bfc-8a2a-bd36a312c18d"
        Me.CHK_ApplyToALL.Location = New System.Drawing.Point(0, 0)
        Me.CHK_ApplyToALL.Name = "CHK_ApplyToALL"
        Me.CHK_ApplyToALL.Size = New System.Drawing.Size(252, 32)
        Me.CHK_ApplyToALL.TabIndex = 47
        Me.CHK_ApplyToALL.Text = "Apply to all design sections"
        '
        'BTNOk
        '
        Me.BTNOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(213,Byte),Integer), CType(CType(228,Byte),Integer), CType(CType(242,Byte),Integer))
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Location = New System.Drawing.Point(320, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(75, 32)
        Me.BTNOk.TabIndex = 45
        Me.BTNOk.Text = "OK"
        Me.BTNOk.UseVisualStyleBackColor = false
        '
        'Panel6
        '
        Me.Panel6.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel6.Location = New System.Drawing.Point(395, 0)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(19, 32)
        Me.Panel6.TabIndex = 44
        Me.Panel6.Text = "Panel6"
        '
        'BTNCancel
        '
        Me.BTNCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(213,Byte),Integer), CType(CType(228,Byte),Integer), CType(CType(242,Byte),Integer))
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Location = New System.Drawing.Point(414, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 32)
        Me.BTNCancel.TabIndex = 46
        Me.BTNCancel.Text = "Cancel"
        Me.BTNCancel.UseVisualStyleBackColor = false
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(22, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 21)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Elevation mode"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_TYPE
        '
        Me.CBX_TYPE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_TYPE.FormattingEnabled = true
        Me.CBX_TYPE.Items.AddRange(New Object() {"Check all results", "Check to excavation subgrade", "Check to subgrade minus depth"})
        Me.CBX_TYPE.Location = New System.Drawing.Point(125, 12)
        Me.CBX_TYPE.Name = "CBX_TYPE"
        Me.CBX_TYPE.Size = New System.Drawing.Size(270, 21)
        Me.CBX_TYPE.TabIndex = 13
        '
        'PAN_D
        '
        Me.PAN_D.Controls.Add(Me.Label1)
        Me.PAN_D.Controls.Add(Me.LAB_L1)
        Me.PAN_D.Controls.Add(Me.TXT_DEPTH)
        Me.PAN_D.Location = New System.Drawing.Point(125, 39)
        Me.PAN_D.Name = "PAN_D"
        Me.PAN_D.Size = New System.Drawing.Size(332, 38)
        Me.PAN_D.TabIndex = 15
        Me.PAN_D.Visible = false
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = true
        Me.LAB_L1.Location = New System.Drawing.Point(275, 7)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(39, 13)
        Me.LAB_L1.TabIndex = 7
        Me.LAB_L1.Text = "Label3"
        '
        'TXT_DEPTH
        '
        Me.TXT_DEPTH.Location = New System.Drawing.Point(190, 3)
        Me.TXT_DEPTH.Name = "TXT_DEPTH"
        Me.TXT_DEPTH.Size = New System.Drawing.Size(80, 20)
        Me.TXT_DEPTH.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(57, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(127, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Limit depth below subgrade"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(22, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 21)
        Me.Label2.TabIndex = 17
        Me.Label2.Text = "Safety factor mode"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CBX_FS_MODE
        '
        Me.CBX_FS_MODE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_FS_MODE.FormattingEnabled = true
        Me.CBX_FS_MODE.Items.AddRange(New Object() {"Use safety factor from the design section", "Specify different safety factors for arching checks"})
        Me.CBX_FS_MODE.Location = New System.Drawing.Point(125, 83)
        Me.CBX_FS_MODE.Name = "CBX_FS_MODE"
        Me.CBX_FS_MODE.Size = New System.Drawing.Size(270, 21)
        Me.CBX_FS_MODE.TabIndex = 16
        '
        'PAN_FS
        '
        Me.PAN_FS.Controls.Add(Me.Label5)
        Me.PAN_FS.Controls.Add(Me.TXT_FS_Extreme)
        Me.PAN_FS.Controls.Add(Me.Label4)
        Me.PAN_FS.Controls.Add(Me.TXT_FS_NORMAL)
        Me.PAN_FS.Location = New System.Drawing.Point(125, 110)
        Me.PAN_FS.Name = "PAN_FS"
        Me.PAN_FS.Size = New System.Drawing.Size(332, 62)
        Me.PAN_FS.TabIndex = 18
        Me.PAN_FS.Visible = false
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(57, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "FS Normal Conditions"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_NORMAL
        '
        Me.TXT_FS_NORMAL.Location = New System.Drawing.Point(190, 3)
        Me.TXT_FS_NORMAL.Name = "TXT_FS_NORMAL"
        Me.TXT_FS_NORMAL.Size = New System.Drawing.Size(80, 20)
        Me.TXT_FS_NORMAL.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(57, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(127, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "FS Extreme"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TXT_FS_Extreme
        '
        Me.TXT_FS_Extreme.Location = New System.Drawing.Point(190, 29)
        Me.TXT_FS_Extreme.Name = "TXT_FS_Extreme"
        Me.TXT_FS_Extreme.Size = New System.Drawing.Size(80, 20)
        Me.TXT_FS_Extreme.TabIndex = 9
        '
        'FRM_SPTC_LaggingOPTS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212,Byte),Integer), CType(CType(228,Byte),Integer), CType(CType(243,Byte),Integer))
        Me.ClientSize = New System.Drawing.Size(489, 236)
        Me.Controls.Add(Me.PAN_FS)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CBX_FS_MODE)
        Me.Controls.Add(Me.PAN_D)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CBX_TYPE)
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "FRM_SPTC_LaggingOPTS"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.Text = "Analysis Options for Internal Lagging Checks"
        Me.Panel2.ResumeLayout(false)
        Me.PAN_D.ResumeLayout(false)
        Me.PAN_D.PerformLayout
        Me.PAN_FS.ResumeLayout(false)
        Me.PAN_FS.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents CHK_ApplyToALL As Elegant.Ui.CheckBox
    Friend WithEvents BTNOk As System.Windows.Forms.Button
    Private WithEvents Panel6 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBX_TYPE As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_D As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LAB_L1 As System.Windows.Forms.Label
    Friend WithEvents TXT_DEPTH As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBX_FS_MODE As System.Windows.Forms.ComboBox
    Friend WithEvents PAN_FS As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TXT_FS_Extreme As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_FS_NORMAL As System.Windows.Forms.TextBox
End Class
End Namespace
