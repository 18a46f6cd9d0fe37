Namespace DEEPEX2014
    Partial Class FRM_StatisticsGraph
        Inherits System.Windows.Forms.Form

        Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

        Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
        Friend WithEvents CTMN_Right As System.Windows.Forms.ContextMenu
        Friend WithEvents MNU_ModifyGraph As System.Windows.Forms.MenuItem
        Friend WithEvents MNU_PrintG As System.Windows.Forms.MenuItem
        Friend WithEvents MNU_CopyGraph As System.Windows.Forms.MenuItem
        Private components As System.ComponentModel.IContainer

        <System.Diagnostics.DebuggerStepThrough()>
        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRM_StatisticsGraph))
            Me.CTMN_Right = New System.Windows.Forms.ContextMenu()
            Me.MNU_ModifyGraph = New System.Windows.Forms.MenuItem()
            Me.MNU_PrintG = New System.Windows.Forms.MenuItem()
            Me.MNU_CopyGraph = New System.Windows.Forms.MenuItem()
            Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
            Me.SuspendLayout()
            '
            'CTMN_Right
            '
            Me.CTMN_Right.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MNU_ModifyGraph, Me.MNU_PrintG, Me.MNU_CopyGraph})
            '
            'MNU_ModifyGraph
            '
            Me.MNU_ModifyGraph.Index = 0
            Me.MNU_ModifyGraph.Text = "Modify Graph Settings"
            Me.MNU_ModifyGraph.Name = "MNU_ModifyGraph"
            '
            'MNU_PrintG
            '
            Me.MNU_PrintG.Index = 1
            Me.MNU_PrintG.Text = "Print Graph"
            Me.MNU_PrintG.Name = "MNU_PrintG"
            '
            'MNU_CopyGraph
            '
            Me.MNU_CopyGraph.Index = 2
            Me.MNU_CopyGraph.Text = "Copy Graph"
            Me.MNU_CopyGraph.Name = "MNU_CopyGraph"
            '
            'FormFrameSkinner1
            '
            Me.FormFrameSkinner1.Form = Me
            '
            'FRM_StatisticsGraph
            '
            Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
            Me.BackColor = System.Drawing.SystemColors.ControlLightLight
            Me.ClientSize = New System.Drawing.Size(392, 382)
            Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
            Me.Name = "FRM_StatisticsGraph"
            Me.ShowInTaskbar = False
            Me.Text = "Statistics Graph"
            Me.ResumeLayout(False)

        End Sub

    End Class
End Namespace
