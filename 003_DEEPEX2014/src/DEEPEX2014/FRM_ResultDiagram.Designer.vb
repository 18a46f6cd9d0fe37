Namespace DEEPEX2014
Partial Class FRM_ResultDiagram
    Inherits System.Windows.Forms.Form

    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner

    'FRM overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents MNU_Print As MenuItem
    Friend WithEvents CNTM_1 As ContextMenu
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_ResultDiagram))
        Me.CNTM_1 = New System.Windows.Forms.ContextMenu()
        Me.MNU_Print = New System.Windows.Forms.MenuItem()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.SuspendLayout()
        '
        'CNTM_1
        '
        Me.CNTM_1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MNU_Print})
        '
        'MNU_Print
        '
        Me.MNU_Print.Index = 0
        Me.MNU_Print.Text = "Print Graph"

        Me.MNU_Print.Name = "MNU_Print"

        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_ResultDiagram
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ClientSize = New System.Drawing.Size(411, 335)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FRM_ResultDiagram"
        Me.Text = "Results Diagram"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
