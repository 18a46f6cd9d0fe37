<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Diagnostic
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
        Me.DrawWindow = New System.Windows.Forms.PictureBox()
        Me.CBX_type = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TXT_stage = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.DrawWindow, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DrawWindow
        '
        Me.DrawWindow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DrawWindow.Location = New System.Drawing.Point(0, 0)
        Me.DrawWindow.Name = "DrawWindow"
        Me.DrawWindow.Size = New System.Drawing.Size(1060, 620)
        Me.DrawWindow.TabIndex = 0
        Me.DrawWindow.TabStop = False
        '
        'CBX_type
        '
        Me.CBX_type.FormattingEnabled = True
        Me.CBX_type.Items.AddRange(New Object() {"plastic analysis", "flow analysis"})
        Me.CBX_type.Location = New System.Drawing.Point(51, 36)
        Me.CBX_type.Name = "CBX_type"
        Me.CBX_type.Size = New System.Drawing.Size(68, 21)
        Me.CBX_type.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "type:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "stage"
        '
        'TXT_stage
        '
        Me.TXT_stage.FormattingEnabled = True
        Me.TXT_stage.Location = New System.Drawing.Point(51, 9)
        Me.TXT_stage.Name = "TXT_stage"
        Me.TXT_stage.Size = New System.Drawing.Size(68, 21)
        Me.TXT_stage.TabIndex = 3
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(12, 63)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(107, 23)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "run Check"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Diagnostic
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1060, 620)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TXT_stage)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CBX_type)
        Me.Controls.Add(Me.DrawWindow)
        Me.Name = "Diagnostic"
        Me.Text = "Diagnostic"
        CType(Me.DrawWindow, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DrawWindow As PictureBox
    Friend WithEvents CBX_type As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TXT_stage As ComboBox
    Friend WithEvents Button1 As Button
End Class
