' Draws a side elevation of a circular concrete pile segment and, when the section point falls on
' that segment, marks and dimensions the A–A' cut. inputDrawdata must run before draw, because
' draw reads only the fields it stores. Pile coordinates run from -L/2 to L/2, and the segment is
' offset li from the L/2 end. The caller supplies the scale factors, and fixed pixel offsets are
' divided by them to become model units.
Namespace DEEPEX2014
Public Class GraphicsConcreteCircularSide
    Inherits Graphics2D

    Private diameter, L, DL, pointOfAxis As Single
    Private pen As Pen = New Pen(Brushes.Black, 1)
    Private dashPen As Pen = New Pen(Color.Black, 1)
    Private li, scaleY, scaleX As Single

    Public Sub inputDrawdata(diameter, PileLength, DL, pointofaxis, Li, scaleX, ScaleY)
        Me.L = PileLength
        Me.DL = DL
        Me.pointOfAxis = pointofaxis
        Me.diameter = diameter
        ' The 5-on, 5-off dash pattern is set here, so this call must come before draw for the cut
        ' line to appear dashed.
        Dim dashV As Single() = New Single() {5, 5}
        dashPen.DashPattern = dashV
        Me.li = Li
        Me.scaleY = ScaleY
        Me.scaleX = scaleX
    End Sub

    Public Overrides Sub draw()


        ' The rectangle is diameter wide and DL long and is centred at L/2 - li - DL/2, so it
        ' spans from L/2 - li - DL to L/2 - li.
        DrawFillRectangular(pen, Brushes.LightGray, diameter, DL, scaleX, scaleY, 0, L / 2 - li - DL / 2)

        ' L - pointOfAxis*L is tested against li..li+DL, which matches the rectangle's span.
        ' Example: L=10, pointOfAxis=0.3, li=6 and DL=2 give 7 in [6, 8], and the cut at -L/2 +
        ' 0.3L = -2 lies inside the rectangle's -3..-1.
        If L - pointOfAxis * L >= li And L - pointOfAxis * L <= li + DL Then
            ' This is half the free horizontal margin in model units. Midwidth 200, diameter 0.8
            ' and scaleX 250 give (400-200)/2/250 = 0.4, so the cut line reaches ±(0.4 + 0.2) =
            ' ±0.6.
            Dim toAddx As Single = (Midwidth * 2 - diameter * scaleX) / 2 / scaleX
            Dim toAddy As Single = (Midheight * 2 - L * scaleY) / 2 / scaleY

            ' L/2 - (1-pointOfAxis)*L equals -L/2 + pointOfAxis*L, the cut position. The two short
            ' legs below extend the cut by toAddy/2 and carry the A and A' labels.
            DrawLine(dashPen, -(diameter / 2 + toAddx / 2), diameter / 2 + toAddx / 2, L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L, scaleX, scaleY)
            DrawLine(dashPen, -(diameter / 2 + toAddx / 2), -(diameter / 2 + toAddx / 2), L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L + toAddy / 2, scaleX, scaleY)
            DrawLine(dashPen, diameter / 2 + toAddx / 2, diameter / 2 + toAddx / 2, L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L + toAddy / 2, scaleX, scaleY)
            DrawText("A", -(diameter / 2 + toAddx / 2) - 4 / scaleX, L / 2 - (1 - pointOfAxis) * L + toAddy / 2 + 12 / scaleY, scaleX, scaleY)
            DrawText("A'", (diameter / 2 + toAddx / 2) - 4 / scaleX, L / 2 - (1 - pointOfAxis) * L + toAddy / 2 + 12 / scaleY, scaleX, scaleY)

            ' This dimension runs from the L/2 end to the cut. It is split into two lines that
            ' leave an 8-pixel gap on either side of its midpoint for the length label.
            DrawLine(pen, -(diameter / 2 + 2 * toAddx / 3), -(diameter / 2 + 2 * toAddx / 3), L / 2, L / 2 - (1 - pointOfAxis) * L / 2 + 8 / scaleY, scaleX, scaleY)
            DrawLine(pen, -(diameter / 2 + 2 * toAddx / 3), -(diameter / 2 + 2 * toAddx / 3), L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L / 2 - 8 / scaleY, scaleX, scaleY)

            DrawLine(pen, -(diameter / 2 + 2 * toAddx / 3) - 6 / scaleX, -(diameter / 2 + 2 * toAddx / 3) + 6 / scaleX, L / 2, L / 2, scaleX, scaleY)
            DrawLine(pen, -(diameter / 2 + 2 * toAddx / 3) - 6 / scaleX, -(diameter / 2 + 2 * toAddx / 3) + 6 / scaleX, L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L, scaleX, scaleY)
            DrawText(Math.Round((1 - pointOfAxis) * L, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, -(diameter / 2 + 2 * toAddx / 3) - 6 / scaleX, L / 2 - (1 - pointOfAxis) * L / 2 + 6 / scaleY, scaleX, scaleY)

            ' This is the overall length dimension. Since -0.2*L/2 is -0.1L, the line breaks
            ' between -0.1L and 0.1L, and the total length is written there at 12/scaleY.
            DrawLine(pen, diameter / 2 + 2 * toAddx / 3, diameter / 2 + 2 * toAddx / 3, -L / 2, -0.2 * L / 2, scaleX, scaleY)
            DrawLine(pen, diameter / 2 + 2 * toAddx / 3, diameter / 2 + 2 * toAddx / 3, L / 2, 0.2 * L / 2, scaleX, scaleY)

            DrawLine(pen, diameter / 2 + 2 * toAddx / 3 - 6 / scaleX, diameter / 2 + 2 * toAddx / 3 + 6 / scaleX, -L / 2, -L / 2, scaleX, scaleY)
            DrawLine(pen, diameter / 2 + 2 * toAddx / 3 - 6 / scaleX, diameter / 2 + 2 * toAddx / 3 + 6 / scaleX, L / 2, L / 2, scaleX, scaleY)

            DrawText(Math.Round(L, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, diameter / 2 + 2 * toAddx / 3 - 6 / scaleX, 12 / scaleY, scaleX, scaleY)

        End If

    End Sub
 
End Class
End Namespace
