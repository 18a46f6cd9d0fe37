' Draws a circular timber cross-section of diameter D with a hatched fill, a horizontal dimension
' giving D above it, and the drawCg mark at the centre.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Public Class GraphicsTimberCirc
    Inherits Graphics2D
    Private D As Single
    Dim pen As New Pen(Brushes.Black, 1)
    Dim pen2 As New Pen(Brushes.DimGray, 1)
    Public Sub inputDrawdata(ByVal diameter)
        Me.D = diameter
    End Sub
    Public Overrides Sub draw()
        Dim diameter As Single = D
        Dim scale As Single = 0.7 * Math.Min(width, height) / diameter
        Dim brush As HatchBrush = New HatchBrush(HatchStyle.DarkUpwardDiagonal, Color.SandyBrown, Color.SaddleBrown)
        drawFillCircle(pen, brush, D, scale)
        brush.Dispose()
        ' heightrem is the model-unit gap from the top of the circle to the canvas edge, and the
        ' dimension sits 75% of the way up it.
        Dim heightrem = height / 2 / scale - D / 2
        drawHorizontalDimensions(pen, -D / 2, D / 2, D / 2 + heightrem * 0.75, D / 2 + heightrem * 0.75, Math.Round(D, 2) & Project3D.GeneralInfo.UnitD, scale, scale)
        drawCg(0, 0)
    End Sub

End Class
End Namespace
