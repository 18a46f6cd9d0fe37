Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_EquationsToInclude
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
        Me.Panel1 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CHK_IncludePreliminaryKaKP = New System.Windows.Forms.CheckBox()
        Me.CHK_BasalFS = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CHK_CloughSettlements = New System.Windows.Forms.CheckBox()
        Me.CHK_ApplyToALL = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CHK_ApplyToALL)
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 230)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(561, 31)
        Me.Panel1.TabIndex = 49
        Me.Panel1.Text = "Panel1"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "db53d957-1ac0-4d33-bae0-d58c2d2b74b4"
        Me.BTNCancel.Location = New System.Drawing.Point(490, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(71, 31)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "99a059fc-0040-441e-8c06-2023f15139a0"
        Me.BTNOk.Location = New System.Drawing.Point(416, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(55, 31)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(471, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(19, 31)
        Me.Panel2.TabIndex = 45
        '
        'CHK_IncludePreliminaryKaKP
        '
        Me.CHK_IncludePreliminaryKaKP.AutoSize = True
        Me.CHK_IncludePreliminaryKaKP.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_IncludePreliminaryKaKP.Location = New System.Drawing.Point(0, 30)
        Me.CHK_IncludePreliminaryKaKP.Name = "CHK_IncludePreliminaryKaKP"
        Me.CHK_IncludePreliminaryKaKP.Size = New System.Drawing.Size(561, 17)
        Me.CHK_IncludePreliminaryKaKP.TabIndex = 50
        Me.CHK_IncludePreliminaryKaKP.Text = "Preliminary Ka-Kp equations for horizontal ground"
        Me.CHK_IncludePreliminaryKaKP.UseVisualStyleBackColor = True
        '
        'CHK_BasalFS
        '
        Me.CHK_BasalFS.AutoSize = True
        Me.CHK_BasalFS.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_BasalFS.Location = New System.Drawing.Point(0, 47)
        Me.CHK_BasalFS.Name = "CHK_BasalFS"
        Me.CHK_BasalFS.Size = New System.Drawing.Size(561, 17)
        Me.CHK_BasalFS.TabIndex = 51
        Me.CHK_BasalFS.Text = "Basal stability equations when performed"
        Me.CHK_BasalFS.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(561, 30)
        Me.Label1.TabIndex = 52
        Me.Label1.Text = "These options control what equations appear in the report output. These options a" &
    "pply to each design section or maybe applied for all design sections."
        '
        'CHK_CloughSettlements
        '
        Me.CHK_CloughSettlements.AutoSize = True
        Me.CHK_CloughSettlements.Dock = System.Windows.Forms.DockStyle.Top
        Me.CHK_CloughSettlements.Location = New System.Drawing.Point(0, 64)
        Me.CHK_CloughSettlements.Name = "CHK_CloughSettlements"
        Me.CHK_CloughSettlements.Size = New System.Drawing.Size(561, 17)
        Me.CHK_CloughSettlements.TabIndex = 53
        Me.CHK_CloughSettlements.Text = "Clough and system stiffness based settlement calculations"
        Me.CHK_CloughSettlements.UseVisualStyleBackColor = True
        '
        'CHK_ApplyToALL
        '
        Me.CHK_ApplyToALL.AutoSize = True
        Me.CHK_ApplyToALL.BackColor = System.Drawing.Color.Transparent
        Me.CHK_ApplyToALL.Location = New System.Drawing.Point(14, 7)
        Me.CHK_ApplyToALL.Name = "CHK_ApplyToALL"
        Me.CHK_ApplyToALL.Size = New System.Drawing.Size(153, 17)
        Me.CHK_ApplyToALL.TabIndex = 46
        Me.CHK_ApplyToALL.Text = "Apply to all design sections"
        Me.CHK_ApplyToALL.UseVisualStyleBackColor = False
        '
        'FRM_EquationsToInclude
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(561, 261)
        Me.Controls.Add(Me.CHK_CloughSettlements)
        Me.Controls.Add(Me.CHK_BasalFS)
        Me.Controls.Add(Me.CHK_IncludePreliminaryKaKP)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_EquationsToInclude"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Options for including equations in reports"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents CHK_ApplyToALL As CheckBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents CHK_IncludePreliminaryKaKP As CheckBox
    Friend WithEvents CHK_BasalFS As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents CHK_CloughSettlements As CheckBox
End Class
End Namespace
