' Draws a side view of a pile of length L centred on the origin, with a grey band of width W and
' height DL whose top lies li below the pile top at y = L / 2. When the section axis falls inside
' that band, a dashed cut line A-A' and two dimension lines are added. inputDrawdata sets the dash
' pattern and every field, so it must run before draw.
Namespace DEEPEX2014
Public Class GraphicsConcreteRecSide
    Inherits Graphics2D
    Private W As Single, L As Single, DL As Single, pointOfAxis As Single
    Private pen As New Pen(Brushes.Black, 1), dashPen As New Pen(Color.Black, 1)
    Private li As Single, scaleY As Single, scaleX As Single

    Public Sub inputDrawdata(ByVal W, ByVal PileLength, ByVal DL, ByVal pointofaxis, ByVal Li, ByVal scaleX, ByVal ScaleY)
        L = PileLength
        Me.DL = DL
        Me.pointOfAxis = pointofaxis
        Me.W = W
        Dim dashValues() As Single = {5, 5}
        dashPen.DashPattern = dashValues
        Me.li = Li
        Me.scaleY = ScaleY
        Me.scaleX = scaleX
    End Sub
    Public Overrides Sub draw()
        drawFillRectangular(pen, Brushes.LightGray, W, DL, scaleX, scaleY, 0, L / 2 - li - DL / 2)
        ' The cut lies (1 - pointOfAxis) * L below the top, and all markup is drawn only when that
        ' depth falls within the band. Example: L = 10, pointOfAxis = 0.8, li = 1.5 and DL = 1
        ' give a depth of 2, inside 1.5 to 2.5, so the cut is drawn at y = 5 - 2 = 3.
        If L - pointOfAxis * L >= li And L - pointOfAxis * L <= li + DL Then
            ' gap and gapZ turn the spare canvas pixels beside and above the drawn pile into model
            ' units per side. The fixed pixel offsets below are also divided by the scale, so they
            ' keep the same size on screen.
            Dim gap = (Me.Midwidth * 2 - W * scaleX) / 2 / scaleX, gapZ = (Me.Midheight * 2 - L * scaleY) / 2 / scaleY, D = W
            drawline(dashPen, -(D / 2 + gap / 2), D / 2 + gap / 2, L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L, scaleX, Me.scaleY)
            drawline(dashPen, -(D / 2 + gap / 2), -(D / 2 + gap / 2), L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L + gapZ / 2, scaleX, Me.scaleY)
            drawline(dashPen, D / 2 + gap / 2, D / 2 + gap / 2, L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L + gapZ / 2, scaleX, Me.scaleY)
            drawtext("A", -(D / 2 + gap / 2) - 4 / scaleX, L / 2 - (1 - pointOfAxis) * L + gapZ / 2 + 12 / Me.scaleY, scaleX, Me.scaleY)
            drawtext("A'", D / 2 + gap / 2 - 4 / scaleX, L / 2 - (1 - pointOfAxis) * L + gapZ / 2 + 12 / Me.scaleY, scaleX, Me.scaleY)
            ' The left dimension gives the cut depth from the top. It is drawn as two segments
            ' with an 8-pixel break on either side of its midpoint to leave room for the label,
            ' plus 6-pixel ticks at both ends.
            drawline(pen, -(D / 2 + 2 * gap / 3), -(D / 2 + 2 * gap / 3), L / 2, L / 2 - (1 - pointOfAxis) * L / 2 + 8 / scaleY, scaleX, Me.scaleY)
            drawline(pen, -(D / 2 + 2 * gap / 3), -(D / 2 + 2 * gap / 3), L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L / 2 - 8 / scaleY, scaleX, Me.scaleY)
            drawline(pen, -(D / 2 + 2 * gap / 3) - 6 / Me.scaleX, -(D / 2 + 2 * gap / 3) + 6 / Me.scaleX, L / 2, L / 2, scaleX, Me.scaleY)
            drawline(pen, -(D / 2 + 2 * gap / 3) - 6 / Me.scaleX, -(D / 2 + 2 * gap / 3) + 6 / Me.scaleX, L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L, Me.scaleX, Me.scaleY)
            drawtext(Math.Round((1 - pointOfAxis) * L, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, -(D / 2 + 2 * gap / 3) - 6 / Me.scaleX, L / 2 - (1 - pointOfAxis) * L / 2 + 6 / Me.scaleY, scaleX, Me.scaleY)
            ' The right dimension spans the full length and is broken between -0.1 L and 0.1 L, so
            ' the label near y = 0 has room.
            drawline(pen, D / 2 + 2 * gap / 3, D / 2 + 2 * gap / 3, -L / 2, -0.2 * L / 2, Me.scaleX, Me.scaleY)
            drawline(pen, D / 2 + 2 * gap / 3, D / 2 + 2 * gap / 3, L / 2, 0.2 * L / 2, Me.scaleX, Me.scaleY)
            drawline(pen, D / 2 + 2 * gap / 3 - 6 / Me.scaleX, D / 2 + 2 * gap / 3 + 6 / Me.scaleX, -L / 2, -L / 2, Me.scaleX, Me.scaleY)
            drawline(pen, D / 2 + 2 * gap / 3 - 6 / Me.scaleX, D / 2 + 2 * gap / 3 + 6 / Me.scaleX, L / 2, L / 2, Me.scaleX, Me.scaleY)
            drawtext(Math.Round(L, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, D / 2 + 2 * gap / 3 - 6 / Me.scaleX, 12 / Me.scaleY, Me.scaleX, Me.scaleY)
        End If
    End Sub

End Class
End Namespace
