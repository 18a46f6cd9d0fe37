' Draws the cross-section of a hollow rectangular steel tube, optionally set in a circular grout
' body with a ring of longitudinal bars and wrapped by a casing ring. inputDrawdata stores the
' sizes and the largest outer dimension. draw then scales everything so that dimension spans 70%
' of the smaller canvas side. It paints grout, bars and casing first, then the tube walls on top,
' and finishes with the drawCg mark at the origin.
Namespace DEEPEX2014
Public Class GraphicsSteelTubular
    Inherits Graphics2D
    Public SteelIdI As Integer
    Public H As Single, th As Single, tb As Single, B As Single, HasGrouting As Boolean, D As Single, hc As Single, hasReinforcement As Boolean, Nlong As Single, Dlong As Single, Nbundle As Single, externalcasing As Boolean = False, tfex As Single, Dex As Single
    Dim maxDiameter As Single
    Dim pen As New Pen(Brushes.Black, 1)
    Dim pen2 As New Pen(Brushes.DimGray, 1)
    Public Sub inputDrawdata(ByVal H, ByVal th, ByVal B, ByVal tb, ByVal hasgrouting, ByVal D, ByVal hc, ByVal hasreinforcement, ByVal nlong, ByVal along, ByVal nbundle, ByVal externalcasing, ByVal tfex, ByVal dex)
        Me.H = H
        Me.th = th
        Me.B = B
        Me.tb = tb
        Me.HasGrouting = hasgrouting
        If hasgrouting Then
            Me.D = D
            Me.hc = hc
        End If
        Me.hasReinforcement = hasreinforcement
        If hasreinforcement Then
            Me.Nlong = nlong
            ' This is the diameter of a circle with area along; along = 3.1416 gives 2.
            Me.Dlong = Math.Sqrt(4 * along / Math.PI)
        End If
        Me.Nbundle = nbundle
        Me.externalcasing = externalcasing
        If externalcasing Then
            Me.tfex = tfex
            Me.Dex = dex
        End If
        maxDiameter = Math.Max(Me.D, Math.Max(Me.H, Math.Max(Me.Dex, Me.B)))
    End Sub
    Public Overrides Sub draw()
        Dim scale As Single = 0.7 * Math.Min(width, height) / maxDiameter
        Dim x, y, alpha As Single
        If H > 0 And th > 0 And tb > 0 And B > 0 Then
            If HasGrouting And D > 0 Then drawFillCircle(pen, Brushes.LightGray, D, scale)
            If hc <> 0 And hasReinforcement Then
                ' This guide circle passes through the bars' outer edges. With D = 1, hc = 0.1 and
                ' Dlong = 0.02, the bar centres lie on a diameter of 0.9 and the circle is 0.92.
                drawCircle(pen2, D - hc + Dlong, scale)
                For i As Integer = 1 To Nlong
                    alpha = 2 * Math.PI * (i - 1) / Nlong
                    x = (D - hc) / 2 * Math.Sin(alpha)
                    y = (D - hc) / 2 * Math.Cos(alpha)
                    drawFillCircle(pen, Brushes.Black, Dlong, scale, x, y)
                Next
            End If
            If externalcasing And Dex > 0 Then drawfillPipe(pen, Brushes.Gray, Dex, tfex, scale)
            ' Flanges are B by tb and centred at ±(H/2 - tb/2). With H = 0.4 and tb = 0.02 they
            ' sit at ±0.19, so their outer faces land on ±H/2.
            drawFillRectangular(pen, Brushes.Gray, B, tb, scale, scale, 0, -(H / 2 - tb / 2))
            drawFillRectangular(pen, Brushes.Gray, B, tb, scale, scale, 0, +(H / 2 - tb / 2))
            ' Webs fill the height left between the flanges, H - 2*tb, and are centred at ±(B/2 -
            ' th/2). Their vertical edges are then drawn by the four lines below.
            drawFillRectangularNB(pen, Brushes.Gray, th, H - 2 * tb, scale, scale, -(B / 2 - th / 2), 0)
            drawFillRectangularNB(pen, Brushes.Gray, th, H - 2 * tb, scale, scale, +(B / 2 - th / 2), 0)
            drawline(pen, (-B / 2), (-B / 2), (-(H / 2 - tb)), (+(H / 2 - tb)), scale, scale)
            drawline(pen, (-B / 2 + th), (-B / 2 + th), (-(H / 2 - tb)), (+(H / 2 - tb)), scale, scale)
            drawline(pen, (+B / 2), (+B / 2), (-(H / 2 - tb)), (+(H / 2 - tb)), scale, scale)
            drawline(pen, (+B / 2 - th), (+B / 2 - th), (-(H / 2 - tb)), (+(H / 2 - tb)), scale, scale)
            drawCg(0, 0)
        End If
    End Sub
End Class
End Namespace
