' Draws a pile elevation: a concrete strip of width diameter over a depth range, optionally
' overlaid by a casing, plus a section-cut marker and length dimensions when the axis point lies
' in that strip. The pile top is at y = L/2 and the bottom at -L/2, and separate x and y scales
' convert to pixels. Pixel offsets such as 6 or 12 are divided by these scales so they stay a
' fixed size on screen. inputDrawdata must be called before draw.
Namespace DEEPEX2014
Public Class GraphicsConcreteOctaSide : Inherits Graphics2D
    Private diameter, S As Single
    Private L As Single
    Private DL As Single
    Private axisPoint As Single
    Private pen, dashPen As Pen
    Private levelTop As Single
    Private yScale As Single
    Private scaleX As Single
    Private tfex As Single
    Private hasexternalcasing As Boolean
    Public Sub New()
        pen = New Pen(Brushes.Black, 1)
        dashPen = New Pen(Color.Black, 1)
    End Sub
    ''' <summary>
    ''' Every call resets the dash pattern to 5 on and 5 off, measured in pen widths, on the dashed
    ''' pen created by the constructor.
    ''' </summary>
    Public Sub inputDrawdata(diameter, S, PileLength, DL, pointofaxis, Li, scaleX, ScaleY)

        L = PileLength
        Me.DL = DL
        axisPoint = pointofaxis
        Me.diameter = diameter
        Me.S = S
        Dim dashValues() As Single = {5, 5}
        dashPen.DashPattern = dashValues
        levelTop = Li
        yScale = ScaleY
        Me.scaleX = scaleX
        Me.hasexternalcasing = hasexternalcasing
        Me.tfex = tfex

    End Sub
    Public Overrides Sub draw()
        ' The strip's centre is L/2 - levelTop - DL/2, so it spans from levelTop to levelTop + DL
        ' below the pile top.
        drawFillRectangular(pen, Brushes.LightGray, diameter, DL, scaleX, yScale, 0, L / 2 - levelTop - DL / 2)
        'draw point of axis

        If L - axisPoint * L >= levelTop And L - axisPoint * L <= levelTop + DL Then
            ' This is reached only when the axis depth below the top, L - axisPoint*L, lies inside
            ' the strip: L 20 and axisPoint 0.25 give depth 15, which falls within 10 to 18 for
            ' levelTop 10 and DL 8. The local width and height are the spare canvas margins beyond
            ' the pile in model units, and they shadow the canvas size.
            Dim width = (Midwidth * 2 - diameter * scaleX) / 2 / scaleX
            Dim height = (Midheight * 2 - L * yScale) / 2 / yScale


            drawline(dashPen, -(diameter / 2 + width / 2), diameter / 2 + width / 2, L / 2 - (1 - axisPoint) * L, L / 2 - (1 - axisPoint) * L, scaleX, yScale)
            drawline(dashPen, -(diameter / 2 + width / 2), -(diameter / 2 + width / 2), L / 2 - (1 - axisPoint) * L, L / 2 - (1 - axisPoint) * L + height / 2, scaleX, yScale)
            drawline(dashPen, (diameter / 2 + width / 2), (diameter / 2 + width / 2), L / 2 - (1 - axisPoint) * L, L / 2 - (1 - axisPoint) * L + height / 2, scaleX, yScale)

            drawtext("A", -(diameter / 2 + width / 2) - 4 / scaleX, L / 2 - (1 - axisPoint) * L + height / 2 + 12 / yScale, scaleX, yScale)
            drawtext("A'", (diameter / 2 + width / 2) - 4 / scaleX, L / 2 - (1 - axisPoint) * L + height / 2 + 12 / yScale, scaleX, yScale)

            ' The left dimension, from the top to the axis depth, is split in two with an 8 px gap
            ' on each side of its midpoint, where the length label sits.
            drawline(pen, -(diameter / 2 + 2 * width / 3), -(diameter / 2 + 2 * width / 3), L / 2, L / 2 - (1 - axisPoint) * L / 2 + 8 / yScale, scaleX, yScale)
            drawline(pen, -(diameter / 2 + 2 * width / 3), -(diameter / 2 + 2 * width / 3), L / 2 - (1 - axisPoint) * L, L / 2 - (1 - axisPoint) * L / 2 - 8 / yScale, scaleX, yScale)

            drawline(pen, -(diameter / 2 + 2 * width / 3) - 6 / scaleX, -(diameter / 2 + 2 * width / 3) + 6 / scaleX, L / 2, L / 2, scaleX, yScale)
            drawline(pen, -(diameter / 2 + 2 * width / 3) - 6 / scaleX, -(diameter / 2 + 2 * width / 3) + 6 / scaleX, L / 2 - (1 - axisPoint) * L, L / 2 - (1 - axisPoint) * L, scaleX, yScale)
            drawtext(Math.Round((1 - axisPoint) * L, 2) & Project3D.GeneralInfo.UnitL, -(diameter / 2 + 2 * width / 3) - 6 / scaleX, L / 2 - (1 - axisPoint) * L / 2 + 6 / yScale, scaleX, yScale)

            ' The full-length dimension on the right leaves the middle fifth of the pile open,
            ' from -0.1L to 0.1L, for its label.
            drawline(pen, (diameter / 2 + 2 * width / 3), (diameter / 2 + 2 * width / 3), -L / 2, -0.2 * L / 2, scaleX, yScale)
            drawline(pen, (diameter / 2 + 2 * width / 3), (diameter / 2 + 2 * width / 3), L / 2, 0.2 * L / 2, scaleX, yScale)
            drawline(pen, (diameter / 2 + 2 * width / 3) - 6 / scaleX, (diameter / 2 + 2 * width / 3) + 6 / scaleX, -L / 2, -L / 2, scaleX, yScale)
            drawline(pen, (diameter / 2 + 2 * width / 3) - 6 / scaleX, (diameter / 2 + 2 * width / 3) + 6 / scaleX, L / 2, L / 2, scaleX, yScale)
            drawtext(Math.Round(L, 2) & Project3D.GeneralInfo.UnitL, (diameter / 2 + 2 * width / 3) - 6 / scaleX, 12 / yScale, scaleX, yScale)
        End If


        ' The casing is drawn after the concrete, so it covers the strip and reaches tfex beyond
        ' it on each side.
        If tfex > 0 And hasexternalcasing Then
            drawFillRectangular(pen, Brushes.Gray, diameter + 2 * tfex, DL, scaleX, yScale, 0, L / 2 - levelTop - DL / 2)
        End If

    End Sub


End Class
End Namespace
