Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRM_ResetSurface3DfromAnchors
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_ResetSurface3DfromAnchors))
        Me.CBX_SUR3D = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CBX_WP = New System.Windows.Forms.ComboBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BTNOk = New Elegant.Ui.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BTNCancel = New Elegant.Ui.Button()
        Me.LAB_L1 = New System.Windows.Forms.Label()
        Me.TXT_DELTA = New Elegant.Ui.TextBox()
        Me.LAB_EL = New System.Windows.Forms.Label()
        Me.LAB_L2 = New System.Windows.Forms.Label()
        Me.TXT_FINAL_EL = New Elegant.Ui.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CHK_ResetAct = New System.Windows.Forms.CheckBox()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'CBX_SUR3D
        '
        Me.CBX_SUR3D.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_SUR3D.FormattingEnabled = True
        Me.CBX_SUR3D.Location = New System.Drawing.Point(17, 74)
        Me.CBX_SUR3D.Name = "CBX_SUR3D"
        Me.CBX_SUR3D.Size = New System.Drawing.Size(228, 21)
        Me.CBX_SUR3D.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 58)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Select 3D surface to modify"
        '
        'Label2
        '
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(395, 58)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(20, 117)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(160, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Select Applicable Wall Perimeter"
        '
        'CBX_WP
        '
        Me.CBX_WP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBX_WP.FormattingEnabled = True
        Me.CBX_WP.Location = New System.Drawing.Point(17, 133)
        Me.CBX_WP.Name = "CBX_WP"
        Me.CBX_WP.Size = New System.Drawing.Size(228, 21)
        Me.CBX_WP.TabIndex = 3
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.BTNOk)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Controls.Add(Me.BTNCancel)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 274)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(395, 28)
        Me.Panel2.TabIndex = 73
        '
        'BTNOk
        '
        Me.BTNOk.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNOk.Id = "56c7fa4a-88c0-42d2-a3ea-a44e8488a515"
        Me.BTNOk.Location = New System.Drawing.Point(270, 0)
        Me.BTNOk.Name = "BTNOk"
        Me.BTNOk.Size = New System.Drawing.Size(49, 28)
        Me.BTNOk.TabIndex = 69
        Me.BTNOk.Text = "OK"
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel3.Location = New System.Drawing.Point(319, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(18, 28)
        Me.Panel3.TabIndex = 71
        '
        'BTNCancel
        '
        Me.BTNCancel.Dock = System.Windows.Forms.DockStyle.Right
        Me.BTNCancel.Id = "b385b8c2-148b-4fc4-9eeb-8e0bf26c0a60"
        Me.BTNCancel.Location = New System.Drawing.Point(337, 0)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(58, 28)
        Me.BTNCancel.TabIndex = 70
        Me.BTNCancel.Text = "Cancel"
        '
        'LAB_L1
        '
        Me.LAB_L1.AutoSize = True
        Me.LAB_L1.Location = New System.Drawing.Point(247, 172)
        Me.LAB_L1.Name = "LAB_L1"
        Me.LAB_L1.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L1.TabIndex = 76
        Me.LAB_L1.Text = "m"
        '
        'TXT_DELTA
        '
        Me.TXT_DELTA.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_DELTA.Id = "f9e2a04b-1684-4b98-aef4-718ee9447a55"
        Me.TXT_DELTA.Location = New System.Drawing.Point(171, 167)
        Me.TXT_DELTA.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_DELTA.Name = "TXT_DELTA"
        Me.TXT_DELTA.Size = New System.Drawing.Size(74, 21)
        Me.TXT_DELTA.TabIndex = 75
        Me.TXT_DELTA.TextEditorWidth = 68
        '
        'LAB_EL
        '
        Me.LAB_EL.Location = New System.Drawing.Point(0, 159)
        Me.LAB_EL.Name = "LAB_EL"
        Me.LAB_EL.Size = New System.Drawing.Size(167, 38)
        Me.LAB_EL.TabIndex = 74
        Me.LAB_EL.Text = "Max. excavation below each ground anchor"
        Me.LAB_EL.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LAB_L2
        '
        Me.LAB_L2.AutoSize = True
        Me.LAB_L2.Location = New System.Drawing.Point(247, 211)
        Me.LAB_L2.Name = "LAB_L2"
        Me.LAB_L2.Size = New System.Drawing.Size(15, 13)
        Me.LAB_L2.TabIndex = 79
        Me.LAB_L2.Text = "m"
        '
        'TXT_FINAL_EL
        '
        Me.TXT_FINAL_EL.BackColor = System.Drawing.SystemColors.Window
        Me.TXT_FINAL_EL.Id = "afc04cbf-c4f0-4b20-96da-f03c05856eb9"
        Me.TXT_FINAL_EL.Location = New System.Drawing.Point(171, 206)
        Me.TXT_FINAL_EL.Margin = New System.Windows.Forms.Padding(1, 0, 1, 0)
        Me.TXT_FINAL_EL.Name = "TXT_FINAL_EL"
        Me.TXT_FINAL_EL.Size = New System.Drawing.Size(74, 21)
        Me.TXT_FINAL_EL.TabIndex = 78
        Me.TXT_FINAL_EL.TextEditorWidth = 68
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(0, 198)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(167, 38)
        Me.Label5.TabIndex = 77
        Me.Label5.Text = "Final excavation level"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CHK_ResetAct
        '
        Me.CHK_ResetAct.AutoSize = True
        Me.CHK_ResetAct.Checked = True
        Me.CHK_ResetAct.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHK_ResetAct.Location = New System.Drawing.Point(24, 242)
        Me.CHK_ResetAct.Name = "CHK_ResetAct"
        Me.CHK_ResetAct.Size = New System.Drawing.Size(180, 17)
        Me.CHK_ResetAct.TabIndex = 80
        Me.CHK_ResetAct.Text = "Reset ground anchor activations"
        Me.CHK_ResetAct.UseVisualStyleBackColor = True
        '
        'FRM_ResetSurface3DfromAnchors
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(395, 302)
        Me.Controls.Add(Me.CHK_ResetAct)
        Me.Controls.Add(Me.LAB_L2)
        Me.Controls.Add(Me.TXT_FINAL_EL)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LAB_L1)
        Me.Controls.Add(Me.TXT_DELTA)
        Me.Controls.Add(Me.LAB_EL)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CBX_WP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CBX_SUR3D)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_ResetSurface3DfromAnchors"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Reset 3D Surface from Ground Anchors"
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents CBX_SUR3D As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents CBX_WP As ComboBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BTNOk As Elegant.Ui.Button
    Friend WithEvents Panel3 As Panel
    Friend WithEvents BTNCancel As Elegant.Ui.Button
    Friend WithEvents LAB_L1 As Label
    Friend WithEvents TXT_DELTA As Elegant.Ui.TextBox
    Friend WithEvents LAB_EL As Label
    Friend WithEvents LAB_L2 As Label
    Friend WithEvents TXT_FINAL_EL As Elegant.Ui.TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents CHK_ResetAct As CheckBox
End Class
End Namespace
