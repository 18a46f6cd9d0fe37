Namespace DEEPEX2014
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FRM_GMAPtool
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
        Me.components = New System.ComponentModel.Container()
        Me.GMP = New GMap.NET.WindowsForms.GMapControl()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'GMP
        '
        Me.GMP.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.GMP.Bearing = 0.0!
        Me.GMP.CanDragMap = True
        Me.GMP.EmptyTileColor = System.Drawing.Color.Navy
        Me.GMP.GrayScaleMode = False
        Me.GMP.HelperLineOption = GMap.NET.WindowsForms.HelperLineOptions.DontShow
        Me.GMP.Location = New System.Drawing.Point(0, 81)
        Me.GMP.MarkersEnabled = True
        Me.GMP.MaxZoom = 2
        Me.GMP.MinZoom = 2
        Me.GMP.MouseWheelZoomEnabled = True
        Me.GMP.MouseWheelZoomType = GMap.NET.MouseWheelZoomType.MousePositionAndCenter
        Me.GMP.Name = "GMP"
        Me.GMP.NegativeMode = False
        Me.GMP.PolygonsEnabled = True
        Me.GMP.RetryLoadTile = 0
        Me.GMP.RoutesEnabled = True
        Me.GMP.ScaleMode = GMap.NET.WindowsForms.ScaleModes.[Integer]
        Me.GMP.SelectedAreaFillColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(65, Byte), Integer), CType(CType(105, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.GMP.ShowTileGridLines = False
        Me.GMP.Size = New System.Drawing.Size(330, 265)
        Me.GMP.TabIndex = 25
        Me.GMP.Visible = False
        Me.GMP.Zoom = 0R
        '
        'Timer1
        '
        '
        'FRM_GMAPtool
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(446, 346)
        Me.Controls.Add(Me.GMP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FRM_GMAPtool"
        Me.ShowIcon = False
        Me.Text = "Map tool"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GMP As GMap.NET.WindowsForms.GMapControl
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
End Namespace
