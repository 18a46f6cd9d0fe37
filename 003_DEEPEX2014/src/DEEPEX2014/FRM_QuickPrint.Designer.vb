Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_QuickPrint
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTN_REPORT As System.Windows.Forms.Button
    Friend WithEvents BTN_STAGE As System.Windows.Forms.Button
    Friend WithEvents BTN_QuickReport As System.Windows.Forms.Button
    Friend WithEvents BTN_AllDS As System.Windows.Forms.Button
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
    Friend WithEvents BTN_CANCEL As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_QuickPrint))
        Me.BTN_REPORT = New System.Windows.Forms.Button()
        Me.BTN_STAGE = New System.Windows.Forms.Button()
        Me.BTN_CANCEL = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BTN_QuickReport = New System.Windows.Forms.Button()
        Me.BTN_AllDS = New System.Windows.Forms.Button()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.SuspendLayout()
        '
        'BTN_REPORT
        '
        Me.BTN_REPORT.Image = CType(resources.GetObject("BTN_REPORT.Image"), System.Drawing.Image)
        Me.BTN_REPORT.Location = New System.Drawing.Point(144, 26)
        Me.BTN_REPORT.Name = "BTN_REPORT"
        Me.BTN_REPORT.Size = New System.Drawing.Size(128, 136)
        Me.BTN_REPORT.TabIndex = 0
        '
        'BTN_STAGE
        '
        Me.BTN_STAGE.Image = CType(resources.GetObject("BTN_STAGE.Image"), System.Drawing.Image)
        Me.BTN_STAGE.Location = New System.Drawing.Point(10, 167)
        Me.BTN_STAGE.Name = "BTN_STAGE"
        Me.BTN_STAGE.Size = New System.Drawing.Size(128, 136)
        Me.BTN_STAGE.TabIndex = 1
        '
        'BTN_CANCEL
        '
        Me.BTN_CANCEL.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BTN_CANCEL.Location = New System.Drawing.Point(6, 307)
        Me.BTN_CANCEL.Name = "BTN_CANCEL"
        Me.BTN_CANCEL.Size = New System.Drawing.Size(266, 32)
        Me.BTN_CANCEL.TabIndex = 2
        Me.BTN_CANCEL.Text = "CANCEL"
        Me.BTN_CANCEL.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(264, 24)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "What would you like to print?"
        '
        'BTN_QuickReport
        '
        Me.BTN_QuickReport.Image = CType(resources.GetObject("BTN_QuickReport.Image"), System.Drawing.Image)
        Me.BTN_QuickReport.Location = New System.Drawing.Point(10, 26)
        Me.BTN_QuickReport.Name = "BTN_QuickReport"
        Me.BTN_QuickReport.Size = New System.Drawing.Size(128, 136)
        Me.BTN_QuickReport.TabIndex = 4
        '
        'BTN_AllDS
        '
        Me.BTN_AllDS.Image = CType(resources.GetObject("BTN_AllDS.Image"), System.Drawing.Image)
        Me.BTN_AllDS.Location = New System.Drawing.Point(144, 168)
        Me.BTN_AllDS.Name = "BTN_AllDS"
        Me.BTN_AllDS.Size = New System.Drawing.Size(128, 136)
        Me.BTN_AllDS.TabIndex = 5
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_QuickPrint
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(276, 347)
        Me.Controls.Add(Me.BTN_AllDS)
        Me.Controls.Add(Me.BTN_QuickReport)
        Me.Controls.Add(Me.BTN_CANCEL)
        Me.Controls.Add(Me.BTN_STAGE)
        Me.Controls.Add(Me.BTN_REPORT)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_QuickPrint"
        Me.ShowInTaskbar = False
        Me.Text = "Print Options"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
