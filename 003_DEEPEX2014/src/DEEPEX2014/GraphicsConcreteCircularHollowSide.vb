' Draws a side view of a pile segment as a shaded rectangle. When the section cut falls inside
' that segment, it also draws a dashed A–A' cut line, a cut-depth dimension and an overall length
' dimension. inputDrawdata must run first, since it stores the geometry and scales and sets the
' dash pattern. The pile runs from y = -L/2 to its top at +L/2, and offsets divided by a scale are
' fixed pixel distances.
Namespace DEEPEX2014
Public Class GraphicsConcreteCircularHollowSide
    Inherits Graphics2D

    Dim diameter As Single
    Dim L As Single
    Dim DL As Single
    Dim pointOfAxis As Single
    Dim pen As New Pen(Brushes.Black, 1)
    Dim dashPen As New Pen(Color.Black, 1)
    Dim li As Single
    Private scaleY, scaleX As Single

    Public Sub inputDrawdata(diameter, PileLength, DL, pointofaxis, Li, scaleX, ScaleY)
        L = PileLength
        Me.DL = DL
        Me.pointOfAxis = pointofaxis
        Me.diameter = diameter
        Dim dashes As Single() = New Single() {5, 5}
        dashPen.DashPattern = dashes
        Me.li = Li

        Me.scaleY = ScaleY
        Me.scaleX = scaleX

    End Sub

    Public Overrides Sub draw()

        ' The rectangle spans from li below the top down over length DL.
        drawFillRectangular(pen, Brushes.LightGray, diameter, DL, scaleX, scaleY, 0, L / 2 - li - DL / 2)

        ' The cut lies (1 - pointOfAxis)*L below the top. For example, L 10 and pointOfAxis 0.7
        ' give depth 3 at y = 2, which is drawn when li 2 and DL 4.
        If L - pointOfAxis * L >= li And L - pointOfAxis * L <= li + DL Then
            ' Spare width per side in drawing units: Midwidth 200, diameter 1 and scaleX 100 give
            ' 1.5. extrap2 is the vertical equivalent.
            Dim extrap = (Midwidth * 2 - diameter * scaleX) / 2 / scaleX
            Dim extrap2 = (Midheight * 2 - L * scaleY) / 2 / scaleY


            drawline(dashPen, -(diameter / 2 + extrap / 2), diameter / 2 + extrap / 2, L / 2 - (1 - pointOfAxis) * L, (L / 2 - (1 - pointOfAxis) * L), scaleX, scaleY)

            drawline(dashPen, -(diameter / 2 + extrap / 2), -(diameter / 2 + extrap / 2), L / 2 - (1 - pointOfAxis) * L, (L / 2 - (1 - pointOfAxis) * L + extrap2 / 2), scaleX, scaleY)

            drawline(dashPen, diameter / 2 + extrap / 2, diameter / 2 + extrap / 2, L / 2 - (1 - pointOfAxis) * L, (L / 2 - (1 - pointOfAxis) * L + extrap2 / 2), scaleX, scaleY)

            drawtext("A", -(diameter / 2 + extrap / 2) - 4 / scaleX, L / 2 - (1 - pointOfAxis) * L + extrap2 / 2 + 12 / scaleY, scaleX, scaleY)
            drawtext("A'", diameter / 2 + extrap / 2 - 4 / scaleX, L / 2 - (1 - pointOfAxis) * L + extrap2 / 2 + 12 / scaleY, scaleX, scaleY)

            ' The depth dimension leaves a 16-pixel gap at its midpoint for the label.
            drawline(pen, -(diameter / 2 + 2 * extrap / 3), -(diameter / 2 + 2 * extrap / 3), L / 2, L / 2 - (1 - pointOfAxis) * L / 2 + 8 / scaleY, scaleX, scaleY)
            drawline(pen, -(diameter / 2 + 2 * extrap / 3), -(diameter / 2 + 2 * extrap / 3), L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L / 2 - 8 / scaleY, scaleX, scaleY)

            drawline(pen, -(diameter / 2 + 2 * extrap / 3) - 6 / scaleX, -(diameter / 2 + 2 * extrap / 3) + 6 / scaleX, L / 2, L / 2, scaleX, scaleY)
            drawline(pen, -(diameter / 2 + 2 * extrap / 3) - 6 / scaleX, -(diameter / 2 + 2 * extrap / 3) + 6 / scaleX, L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L, scaleX, scaleY)
            drawtext(Math.Round((1 - pointOfAxis) * L, 2) & Project3D.GeneralInfo.UnitL, -(diameter / 2 + 2 * extrap / 3) - 6 / scaleX, L / 2 - (1 - pointOfAxis) * L / 2 + 6 / scaleY, scaleX, scaleY)

            ' The length dimension leaves the middle 20% free for its label.
            drawline(pen, diameter / 2 + 2 * extrap / 3, diameter / 2 + 2 * extrap / 3, -L / 2, -0.2 * L / 2, scaleX, scaleY)
            drawline(pen, diameter / 2 + 2 * extrap / 3, diameter / 2 + 2 * extrap / 3, L / 2, 0.2 * L / 2, scaleX, scaleY)
            drawline(pen, diameter / 2 + 2 * extrap / 3 - 6 / scaleX, diameter / 2 + 2 * extrap / 3 + 6 / scaleX, -L / 2, -L / 2, scaleX, scaleY)
            drawline(pen, diameter / 2 + 2 * extrap / 3 - 6 / scaleX, diameter / 2 + 2 * extrap / 3 + 6 / scaleX, L / 2, L / 2, scaleX, scaleY)
            drawtext(Math.Round(L, 2) & Project3D.GeneralInfo.UnitL, diameter / 2 + 2 * extrap / 3 - 6 / scaleX, 12 / scaleY, scaleX, scaleY)

        End If

    End Sub

End Class
End Namespace
