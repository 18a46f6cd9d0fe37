' Draws the side elevation of one segment of a solid rectangular steel pile, with grout and casing
' bands, plus a dashed section line labelled A and A' when the section point falls inside the
' segment. inputDrawdata stores the lengths, the fixed x and y scales and the dash pattern, and
' draw reads only those fields.
Namespace DEEPEX2014
Public Class GraphicsSteelSolidRecSide
    Inherits Graphics2D
    Public SteelIdI As Integer
    Public B As Single, H As Single, HasGrouting As Boolean, D As Single, hc As Single, hasReinforcement As Boolean, Nlong As Single, Dlong As Single, Nbundle As Single
    Public externalcasing As Boolean = False, tfex As Single, Dex As Single
    Public scalex As Single, scaley As Single, L As Single, DL As Single, li As Single, pointofaxis As Single
    Dim MaxDiameter As Single
    Dim pen As New Pen(Brushes.Black, 1)
    Dim dashPen As New Pen(Color.Black, 1)
    Public Sub inputDrawdata(ByVal Pilelength, ByVal DL, ByVal Li, ByVal pointofaxis, ByVal H, ByVal B, ByVal hasgrouting, ByVal D, ByVal externalcasing, ByVal tfex, ByVal dex, ByVal scaleX, ByVal ScaleY)
        Me.scalex = scaleX
        Me.scaley = ScaleY
        Me.L = Pilelength
        Me.DL = DL
        Me.li = Li
        Me.pointofaxis = pointofaxis
        Dim dotpattern() As Single = {5, 5}
        Me.dashPen.DashPattern = dotpattern
        Me.H = H
        Me.B = B
        Me.HasGrouting = hasgrouting
        If hasgrouting Then
            Me.D = D
            Me.hc = hc
        End If
        Me.externalcasing = externalcasing
        If externalcasing Then
            Me.tfex = tfex
            Me.Dex = dex
        End If
        ' MaxDiameter sets how far the section line reaches sideways; it takes D, H and Dex but
        ' not B.
        MaxDiameter = Math.Max(Me.D, Math.Max(Me.H, Me.Dex))
    End Sub
    Public Overrides Sub draw()
        Dim anchorX, anchorY As Single
        ' The segment is centred at y = L/2 - li - DL/2. With L = 20, li = 5 and DL = 4 it spans y
        ' = 1 to 5, so li is measured from the +L/2 end.
        drawFillRectangular(pen, Brushes.Gray, H, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        If D > 0 And HasGrouting Then drawFillRectangular(pen, Brushes.LightGray, D, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        If tfex > 0 And externalcasing Then drawFillRectangular(pen, Brushes.Gray, Dex, DL, scalex, scaley, 0, L / 2 - li - DL / 2)
        ' pointofaxis is a fraction of L, and the line is drawn only when the section, L -
        ' pointofaxis*L from that same end, lies within li to li + DL. With pointofaxis = 0.7 that
        ' distance is 6, which is inside 5 to 9, and the line sits at y = 4.
        If L - pointofaxis * L >= li And L - pointofaxis * L <= li + DL Then
            ' anchorX is half the free width beside the widest part, in model units, and the line
            ' reaches halfway into it. Offsets such as 4 / scalex are divided by the scale so they
            ' keep the same screen size at any zoom.
            anchorX = (Midwidth * 2 - MaxDiameter * scalex) / 2 / scalex
            anchorY = (Midheight * 2 - L * scaley) / 2 / scaley
            drawline(dashPen, -(MaxDiameter / 2 + anchorX / 2), MaxDiameter / 2 + anchorX / 2, -L / 2 + pointofaxis * L, -L / 2 + pointofaxis * L, scalex, scaley)
            drawline(dashPen, -(MaxDiameter / 2 + anchorX / 2), -(MaxDiameter / 2 + anchorX / 2), -L / 2 + pointofaxis * L, -L / 2 + pointofaxis * L + anchorY / 2, scalex, scaley)
            drawline(dashPen, (MaxDiameter / 2 + anchorX / 2), (MaxDiameter / 2 + anchorX / 2), -L / 2 + pointofaxis * L, -L / 2 + pointofaxis * L + anchorY / 2, scalex, scaley)
            drawtext("A", -(MaxDiameter / 2 + anchorX / 2) - 4 / scalex, -L / 2 + pointofaxis * L + anchorY / 2 + 12 / scaley, scalex, scaley)
            drawtext("A'", (MaxDiameter / 2 + anchorX / 2) - 4 / scalex, -L / 2 + pointofaxis * L + anchorY / 2 + 12 / scaley, scalex, scaley)
        End If
    End Sub

End Class
End Namespace
