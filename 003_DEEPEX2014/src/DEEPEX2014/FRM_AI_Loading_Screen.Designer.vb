Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_AI_Loading_Screen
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
        Me.PBar_AI = New System.Windows.Forms.ProgressBar()
        Me.TXT_LodingDIalog = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'PBar_AI
        '
        Me.PBar_AI.Location = New System.Drawing.Point(26, 555)
        Me.PBar_AI.Name = "PBar_AI"
        Me.PBar_AI.Size = New System.Drawing.Size(723, 23)
        Me.PBar_AI.TabIndex = 1
        '
        'TXT_LodingDIalog
        '
        Me.TXT_LodingDIalog.BackColor = System.Drawing.SystemColors.WindowText
        Me.TXT_LodingDIalog.Dock = System.Windows.Forms.DockStyle.Top
        Me.TXT_LodingDIalog.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.0!)
        Me.TXT_LodingDIalog.ForeColor = System.Drawing.SystemColors.Window
        Me.TXT_LodingDIalog.Location = New System.Drawing.Point(0, 0)
        Me.TXT_LodingDIalog.Multiline = True
        Me.TXT_LodingDIalog.Name = "TXT_LodingDIalog"
        Me.TXT_LodingDIalog.Size = New System.Drawing.Size(800, 549)
        Me.TXT_LodingDIalog.TabIndex = 2
        '
        'FRM_AI_Loading_Screen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(212, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(243, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(800, 590)
        Me.Controls.Add(Me.TXT_LodingDIalog)
        Me.Controls.Add(Me.PBar_AI)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_AI_Loading_Screen"
        Me.ShowIcon = False
        Me.Text = "Forecasting Analysis"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PBar_AI As ProgressBar
    Friend WithEvents TXT_LodingDIalog As TextBox
End Class
End Namespace
