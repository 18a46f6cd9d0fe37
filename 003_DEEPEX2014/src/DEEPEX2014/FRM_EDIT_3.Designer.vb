Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_EDIT_3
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
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BTN_Point = New System.Windows.Forms.Button
        Me.TXT_Update = New System.Windows.Forms.Label
        Me.BTN_LineLoad = New System.Windows.Forms.Button
        Me.BTN_Sur = New System.Windows.Forms.Button
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner
        Me.SuspendLayout()
        '
        'BTN_Point
        '
        Me.BTN_Point.Location = New System.Drawing.Point(8, 40)
        Me.BTN_Point.Name = "BTN_Point"
        Me.BTN_Point.Size = New System.Drawing.Size(88, 32)
        Me.BTN_Point.TabIndex = 0
        Me.BTN_Point.Text = "Point"
        '
        'TXT_Update
        '
        Me.TXT_Update.Location = New System.Drawing.Point(8, 8)
        Me.TXT_Update.Name = "TXT_Update"
        Me.TXT_Update.Size = New System.Drawing.Size(280, 32)
        Me.TXT_Update.TabIndex = 1
        Me.TXT_Update.Text = "Label1"
        '
        'BTN_LineLoad
        '
        Me.BTN_LineLoad.Location = New System.Drawing.Point(104, 40)
        Me.BTN_LineLoad.Name = "BTN_LineLoad"
        Me.BTN_LineLoad.Size = New System.Drawing.Size(96, 32)
        Me.BTN_LineLoad.TabIndex = 2
        Me.BTN_LineLoad.Text = "Surface surcharge"
        '
        'BTN_Sur
        '
        Me.BTN_Sur.Location = New System.Drawing.Point(208, 40)
        Me.BTN_Sur.Name = "BTN_Sur"
        Me.BTN_Sur.Size = New System.Drawing.Size(80, 32)
        Me.BTN_Sur.TabIndex = 3
        Me.BTN_Sur.Text = "Line Load"
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_EDIT_3
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(213, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(286, 71)
        Me.Controls.Add(Me.BTN_Sur)
        Me.Controls.Add(Me.BTN_LineLoad)
        Me.Controls.Add(Me.TXT_Update)
        Me.Controls.Add(Me.BTN_Point)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(21, Byte), Integer), CType(CType(66, Byte), Integer), CType(CType(139, Byte), Integer))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FRM_EDIT_3"
        Me.Text = ModMain.MyProgName & ": Three Objects Coincide"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTN_Point As System.Windows.Forms.Button
    Friend WithEvents TXT_Update As System.Windows.Forms.Label
    Friend WithEvents BTN_LineLoad As System.Windows.Forms.Button
    Friend WithEvents BTN_Sur As System.Windows.Forms.Button
End Class
End Namespace
