' Draws a cross-section of nested circles centred at the origin, sized so that DforScale fills 70%
' of the smaller canvas side. An optional Dgrout disc is drawn first, then the diameter pipe with
' wall hc, then an optional Dex pipe. Each circle gets a horizontal dimension placed at its own
' height above the figure.
Option Explicit On
Imports System.Drawing
Namespace DEEPEX2014
    Public Class GraphicsHelicalPipe
        Inherits Graphics2D
        Dim diameter, hc, Dgrout, Dex, ThEx As Single
        Dim pen1 As New Pen(Brushes.Black, 1)
        Dim pen2 As New Pen(Brushes.DimGray, 1)
        Dim scaleDiameter As Single
        Public Sub inputDrawdata(ByVal DforScale, ByVal diameter, ByVal hc, Optional ByVal Dgrout = 0, Optional ByVal Dex = 0, Optional ByVal ThEx = 0)
            Me.diameter = diameter
            Me.hc = hc
            Me.Dgrout = Dgrout
            Me.Dex = Dex
            Me.ThEx = ThEx
            Me.scaleDiameter = DforScale
        End Sub
        Public Overrides Sub draw()

            Dim scala As Single = 0.7 * Math.Min(width, height) / scaleDiameter
            ' hbton is the model-unit gap between the top of the scaled figure and the canvas
            ' edge. With height 300, scala 210 and DforScale 1, it is 300/2/210 - 0.5 ≈ 0.214.
            Dim hbton = height / 2 / scala - scaleDiameter / 2
            ' The dimensions sit at 0.25, 0.55 and 0.75 of hbton above the figure, so the three
            ' never overlap. A zero or negative Dgrout or Dex skips that circle.
            If Dgrout > 0 Then
                drawFillCircle(pen1, Brushes.LightGray, Dgrout, scala, 0, 0)
                drawHorizontalDimensions(pen1, -Dgrout / 2, Dgrout / 2, (scaleDiameter / 2) + hbton * 0.75, (scaleDiameter / 2) + hbton * 0.75, Math.Round(Dgrout, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, scala, scala)
            End If
            drawfillPipe(pen1, Brushes.Gray, diameter, hc, scala, 0, 0)
            drawHorizontalDimensions(pen1, -diameter / 2, diameter / 2, (scaleDiameter / 2) + hbton * 0.25, (scaleDiameter / 2) + hbton * 0.25, Math.Round(diameter, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, scala, scala)

            If Dex > 0 Then
                drawfillPipe(pen1, Brushes.Gray, Dex, ThEx, scala, 0, 0)
                drawHorizontalDimensions(pen1, -Dex / 2, Dex / 2, (scaleDiameter / 2) + hbton * 0.55, (scaleDiameter / 2) + hbton * 0.55, Math.Round(Dex, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, scala, scala)

            End If
            ' drawCg is called last, at the origin, so it draws over the filled circles.
            drawCg(0, 0)

        End Sub
    End Class
End Namespace
