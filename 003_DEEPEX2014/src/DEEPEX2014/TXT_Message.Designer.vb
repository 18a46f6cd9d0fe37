Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TXT_Message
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents BTN_Yes As System.Windows.Forms.Button
    Friend WithEvents BTN_YesToAll As System.Windows.Forms.Button
    Friend WithEvents BTN_No As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TXT_Message))
        Me.Label1 = New System.Windows.Forms.Label
        Me.BTN_Yes = New System.Windows.Forms.Button
        Me.BTN_YesToAll = New System.Windows.Forms.Button
        Me.BTN_No = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(272, 48)
        Me.Label1.TabIndex = 0
        '
        'BTN_Yes
        '
        Me.BTN_Yes.Location = New System.Drawing.Point(40, 64)
        Me.BTN_Yes.Name = "BTN_Yes"
        Me.BTN_Yes.Size = New System.Drawing.Size(64, 24)
        Me.BTN_Yes.TabIndex = 1
        Me.BTN_Yes.Text = "Yes"
        '
        'BTN_YesToAll
        '
        Me.BTN_YesToAll.Location = New System.Drawing.Point(120, 64)
        Me.BTN_YesToAll.Name = "BTN_YesToAll"
        Me.BTN_YesToAll.Size = New System.Drawing.Size(64, 24)
        Me.BTN_YesToAll.TabIndex = 2
        Me.BTN_YesToAll.Text = "Yes To All"
        '
        'BTN_No
        '
        Me.BTN_No.Location = New System.Drawing.Point(200, 64)
        Me.BTN_No.Name = "BTN_No"
        Me.BTN_No.Size = New System.Drawing.Size(72, 24)
        Me.BTN_No.TabIndex = 3
        Me.BTN_No.Text = "No/Cancel"
        '
        'TXT_Message
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(282, 96)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.BTN_No, Me.BTN_YesToAll, Me.BTN_Yes, Me.Label1})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TXT_Message"
        Me.ShowInTaskbar = False
        Me.Text = "Deep Message Box"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
