Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_TunnelAnalysisOpts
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
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel2 = New Elegant.Ui.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.CHK_uniformStress = New System.Windows.Forms.CheckBox()
        Me.CHK_AllowStressRelease = New System.Windows.Forms.CheckBox()
        Me.TXT_tangFactor = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TXT_tensionPerc = New System.Windows.Forms.TextBox()
        Me.Pnl_relaxation = New System.Windows.Forms.Panel()
        Me.Pnl_relaxation.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.BTNOk)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.BTNCancel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 222)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(617, 38)
        Me.Panel1.TabIndex = 81
        Me.Panel1.Text = "Panel1"
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "5abd5df7-e3b5-4df7-b1b3-2d09474d6a1a"
        Me.BTNOk.Location = New System.Drawing.Point(382, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(100, 38)
        Me.BTNOk.TabIndex = 43
        Me.BTNOk.Text = "OK"
        '
        'Panel2
        '
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(482, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(35, 38)
        Me.Panel2.TabIndex = 45
        Me.Panel2.Text = "Panel2"
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "36968f59-c9cc-4c40-b681-24a62aeac468"
        Me.BTNCancel.Location = New System.Drawing.Point(517, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(100, 38)
        Me.BTNCancel.TabIndex = 44
        Me.BTNCancel.Text = "Cancel"
        '
        'CHK_uniformStress
        '
        Me.CHK_uniformStress.AutoSize = True
        Me.CHK_uniformStress.Location = New System.Drawing.Point(37, 34)
        Me.CHK_uniformStress.Name = "CHK_uniformStress"
        Me.CHK_uniformStress.Size = New System.Drawing.Size(430, 21)
        Me.CHK_uniformStress.TabIndex = 82
        Me.CHK_uniformStress.Text = "Use Uniform Earth Presssure (calculated at the tunnel centroid)"
        Me.CHK_uniformStress.UseVisualStyleBackColor = True
        '
        'CHK_AllowStressRelease
        '
        Me.CHK_AllowStressRelease.AutoSize = True
        Me.CHK_AllowStressRelease.Location = New System.Drawing.Point(37, 111)
        Me.CHK_AllowStressRelease.Name = "CHK_AllowStressRelease"
        Me.CHK_AllowStressRelease.Size = New System.Drawing.Size(169, 21)
        Me.CHK_AllowStressRelease.TabIndex = 83
        Me.CHK_AllowStressRelease.Text = "Allow stress relaxation"
        Me.CHK_AllowStressRelease.UseVisualStyleBackColor = True
        '
        'TXT_tangFactor
        '
        Me.TXT_tangFactor.Location = New System.Drawing.Point(229, 74)
        Me.TXT_tangFactor.Name = "TXT_tangFactor"
        Me.TXT_tangFactor.Size = New System.Drawing.Size(100, 22)
        Me.TXT_tangFactor.TabIndex = 84
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 77)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(189, 17)
        Me.Label1.TabIndex = 85
        Me.Label1.Text = "Tangent stiffness coefficient "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(336, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(138, 17)
        Me.Label2.TabIndex = 86
        Me.Label2.Text = "% of Radial Stiffness"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(317, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(221, 17)
        Me.Label3.TabIndex = 89
        Me.Label3.Text = "% of normal Compressive Stength"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(221, 17)
        Me.Label4.TabIndex = 88
        Me.Label4.Text = "Soil Tension Strength normal Dir.:"
        '
        'TXT_tensionPerc
        '
        Me.TXT_tensionPerc.Location = New System.Drawing.Point(253, 10)
        Me.TXT_tensionPerc.Name = "TXT_tensionPerc"
        Me.TXT_tensionPerc.Size = New System.Drawing.Size(55, 22)
        Me.TXT_tensionPerc.TabIndex = 87
        '
        'Pnl_relaxation
        '
        Me.Pnl_relaxation.Controls.Add(Me.Label4)
        Me.Pnl_relaxation.Controls.Add(Me.Label3)
        Me.Pnl_relaxation.Controls.Add(Me.TXT_tensionPerc)
        Me.Pnl_relaxation.Location = New System.Drawing.Point(22, 138)
        Me.Pnl_relaxation.Name = "Pnl_relaxation"
        Me.Pnl_relaxation.Size = New System.Drawing.Size(558, 40)
        Me.Pnl_relaxation.TabIndex = 90
        '
        'FRM_TunnelAnalysisOpts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(617, 260)
        Me.Controls.Add(Me.Pnl_relaxation)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TXT_tangFactor)
        Me.Controls.Add(Me.CHK_AllowStressRelease)
        Me.Controls.Add(Me.CHK_uniformStress)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_TunnelAnalysisOpts"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Tunnel Soil Spring Analysis Options"
        Me.Pnl_relaxation.ResumeLayout(False)
        Me.Pnl_relaxation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel1 As Elegant.Ui.Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel2 As Elegant.Ui.Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents CHK_uniformStress As System.Windows.Forms.CheckBox
    Friend WithEvents CHK_AllowStressRelease As System.Windows.Forms.CheckBox
    Friend WithEvents TXT_tangFactor As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TXT_tensionPerc As System.Windows.Forms.TextBox
    Friend WithEvents Pnl_relaxation As System.Windows.Forms.Panel
End Class
End Namespace
