Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_ResultDiagram_new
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
        Me.Graph = New correlationControl.CorrelationValuePicker()
        Me.FormFrameSkinner1 = New Elegant.Ui.FormFrameSkinner()
        Me.SuspendLayout()
        '
        'Graph
        '
        Me.Graph.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Graph.CurveSelectorVisible = True
        Me.Graph.GraphTitle = ""
        Me.Graph.Location = New System.Drawing.Point(12, 12)
        Me.Graph.MinimumSize = New System.Drawing.Size(300, 200)
        Me.Graph.Name = "Graph"
        Me.Graph.Size = New System.Drawing.Size(525, 436)
        Me.Graph.SymbolSize = 5
        Me.Graph.TabIndex = 0
        Me.Graph.titleReadOnly = True
        Me.Graph.XAxisTitle = ""
        Me.Graph.YAxisTitle = ""
        '
        'FormFrameSkinner1
        '
        Me.FormFrameSkinner1.Form = Me
        '
        'FRM_ResultDiagram_new
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(549, 451)
        Me.Controls.Add(Me.Graph)
        Me.Name = "FRM_ResultDiagram_new"
        Me.Text = "Results Diagram"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Graph As correlationControl.CorrelationValuePicker
    Friend WithEvents FormFrameSkinner1 As Elegant.Ui.FormFrameSkinner
End Class
End Namespace
