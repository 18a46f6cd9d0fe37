' Draws the side elevation of one timber pile segment, filled with a horizontal brown gradient: a
' straight band, or a cone when tamperedbeam is set. When the section point lies inside the
' segment, it also adds a dashed A and A' line, a dimension from the +L/2 end to that line, and an
' overall length dimension. inputDrawdata must supply the lengths and fixed scales first.
Namespace DEEPEX2014
Public Class GraphicsTimberCircSide
    Inherits Graphics2D
    Public D As Single, D2 As Single
    Public tamperedbeam As Boolean
    Dim pen As New Pen(Brushes.Black, 1)
    Public scalex As Single, scaley As Single, L As Single, DL As Single, li As Single, pointofaxis As Single
    Dim MaxDiameter As Single
    Dim dashPen As New Pen(Color.Black, 1)
    Public Sub inputDrawdata(ByVal Pilelength, ByVal DL, ByVal Li, ByVal D, ByVal pointofaxis, ByVal scaleX, ByVal ScaleY, Optional ByVal tamperedbeam = False, Optional ByVal D2 = 0)
        Me.scalex = scaleX
        Me.scaley = ScaleY
        Me.L = Pilelength
        Me.DL = DL
        Me.li = Li
        Me.pointofaxis = pointofaxis
        Dim dotpattern() As Single = {5, 5}
        Me.dashPen.DashPattern = dotpattern
        Me.D = D
        Me.tamperedbeam = tamperedbeam
        ' D2 is replaced only when tamperedbeam is True. Otherwise it keeps its earlier value,
        ' which still widens the gradient in draw.
        If tamperedbeam = True Then Me.D2 = D2
    End Sub
    Public Overrides Sub draw()
        Dim anchorX, anchorY As Single
        Dim pointe1 As Point = New Point
        pointe1.Y = Midheight
        Dim pointe2 As Point = New Point
        pointe2.Y = Midheight
        ' Point holds whole coordinates, so these Single results are converted on assignment. The
        ' gradient runs from one full larger diameter left of the middle to one full larger
        ' diameter right of it.
        pointe1.X = Midwidth - scalex * Math.Max(D, D2)
        pointe2.X = Midwidth + scalex * Math.Max(D, D2)
        Dim Mybrush = New Drawing2D.LinearGradientBrush(pointe1, pointe2, Color.SaddleBrown, Color.SandyBrown)
        If tamperedbeam Then
            Dim maxdiameter1 = Math.Max(D, D2)
            MaxDiameter = maxdiameter1
            drawFillCone(pen, Mybrush, D2, D, 0, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        Else
            ' Math.Max(D, 0) keeps a negative D from giving a negative band width.
            Dim maxdiameter1 = Math.Max(D, 0)
            MaxDiameter = maxdiameter1
            drawFillRectangular(pen, Mybrush, maxdiameter1, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        End If
        Mybrush.Dispose()

        If L - pointofaxis * L >= li And L - pointofaxis * L <= li + DL Then
            anchorX = (Midwidth * 2 - MaxDiameter * scalex) / 2 / scalex
            anchorY = (Midheight * 2 - L * scaley) / 2 / scaley
            ' L/2 - (1 - pointofaxis)*L is the same y as -L/2 + pointofaxis*L; L = 20 and
            ' pointofaxis = 0.7 give 4.
            drawline(dashPen, -(MaxDiameter / 2 + anchorX / 2), MaxDiameter / 2 + anchorX / 2, L / 2 - (1 - pointofaxis) * L, L / 2 - (1 - pointofaxis) * L, scalex, scaley)
            drawline(dashPen, -(MaxDiameter / 2 + anchorX / 2), -(MaxDiameter / 2 + anchorX / 2), L / 2 - (1 - pointofaxis) * L, L / 2 - (1 - pointofaxis) * L + anchorY / 2, scalex, scaley)
            drawline(dashPen, (MaxDiameter / 2 + anchorX / 2), (MaxDiameter / 2 + anchorX / 2), L / 2 - (1 - pointofaxis) * L, L / 2 - (1 - pointofaxis) * L + anchorY / 2, scalex, scaley)
            drawtext("A", -(MaxDiameter / 2 + anchorX / 2) - 4 / scalex, L / 2 - (1 - pointofaxis) * L + anchorY / 2 + 12 / scaley, scalex, scaley)
            drawtext("A'", (MaxDiameter / 2 + anchorX / 2) - 4 / scalex, L / 2 - (1 - pointofaxis) * L + anchorY / 2 + 12 / scaley, scalex, scaley)
            ' The left dimension covers (1 - pointofaxis)*L, from y = L/2 down to the section
            ' line, with a gap of 8/scaley either side of its midpoint for the label. L = 20 and
            ' pointofaxis = 0.7 give ends at 10 and 4, a midpoint at 7 and the label 6.
            drawline(pen, -(MaxDiameter / 2 + 2 * anchorX / 3), -(MaxDiameter / 2 + 2 * anchorX / 3), L / 2, L / 2 - (1 - pointofaxis) * L / 2 + 8 / scaley, scalex, scaley)
            drawline(pen, -(MaxDiameter / 2 + 2 * anchorX / 3), -(MaxDiameter / 2 + 2 * anchorX / 3), L / 2 - (1 - pointofaxis) * L, L / 2 - (1 - pointofaxis) * L / 2 - 8 / scaley, scalex, scaley)
            drawline(pen, -(MaxDiameter / 2 + 2 * anchorX / 3) - 6 / scalex, -(MaxDiameter / 2 + 2 * anchorX / 3) + 6 / scalex, L / 2, L / 2, scalex, scaley)
            drawline(pen, -(MaxDiameter / 2 + 2 * anchorX / 3) - 6 / scalex, -(MaxDiameter / 2 + 2 * anchorX / 3) + 6 / scalex, L / 2 - (1 - pointofaxis) * L, L / 2 - (1 - pointofaxis) * L, scalex, scaley)
            drawtext(Math.Round((1 - pointofaxis) * L, 2) & Project3D.GeneralInfo.UnitL, -(MaxDiameter / 2 + 2 * anchorX / 3) - 6 / scalex, L / 2 - (1 - pointofaxis) * L / 2 + 6 / scaley, scalex, scaley)
            ' The right dimension gives the full length. Lines from ±L/2 stop at ±0.1*L, which
            ' leaves the middle fifth free for the text near y = 0, with ticks at both ends.
            drawline(pen, (MaxDiameter / 2 + 2 * anchorX / 3), (MaxDiameter / 2 + 2 * anchorX / 3), -L / 2, -0.2 * L / 2, scalex, scaley)
            drawline(pen, (MaxDiameter / 2 + 2 * anchorX / 3), (MaxDiameter / 2 + 2 * anchorX / 3), L / 2, 0.2 * L / 2, scalex, scaley)
            drawline(pen, (MaxDiameter / 2 + 2 * anchorX / 3 - 6 / scalex), (MaxDiameter / 2 + 2 * anchorX / 3 + 6 / scalex), -L / 2, -L / 2, scalex, scaley)
            drawline(pen, (MaxDiameter / 2 + 2 * anchorX / 3 - 6 / scalex), (MaxDiameter / 2 + 2 * anchorX / 3 + 6 / scalex), L / 2, L / 2, scalex, scaley)
            drawtext(Math.Round(L, 2) & Project3D.GeneralInfo.UnitL, (MaxDiameter / 2 + 2 * anchorX / 3) - 6 / scalex, 12 / scaley, scalex, scaley)
        End If
    End Sub

End Class
End Namespace
