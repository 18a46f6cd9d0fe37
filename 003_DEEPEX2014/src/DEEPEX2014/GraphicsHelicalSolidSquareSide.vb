' Draws a scaled side view of a square-shaft helical anchor: `inputDrawdata` stores the dimensions
' and fills per-helix arrays from the plate list, and `draw` paints the view with the inherited
' `Graphics2D` helpers. `inputDrawdata` must run before `draw`, because the helix arrays are only
' sized there. Coordinates are centred: the element runs from y = -L/2 (fixed end) to L/2. Later
' shapes paint over earlier ones, then the dimension lines go on top.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014
Namespace DEEPEX2014
Public Class GraphicsHelicalSolidSquareSide
    Inherits Graphics2D
    Dim hc As Single
    Dim Dgrout As Single, Lgrout As Single
    Dim Dex As Single, Thex As Single, Lex As Single
    Dim Lfree As Single, Lfix As Single, L As Single, pointOfAxis As Single
    Dim pen As New System.Drawing.Pen(Brushes.Black, 1.0)
    Dim Thinpen As New System.Drawing.Pen(Brushes.Black, 0.1)
    Dim dashPen As New System.Drawing.Pen(Color.Black, 1.0)
    Dim backSteelBrush As New SolidBrush(Color.FromArgb(126, 126, 126))
    Dim frontSteelBrush As New SolidBrush(Color.FromArgb(102, 102, 102))
    Dim SThinpen As New System.Drawing.Pen(Brushes.Black, 0.1)
    Dim SSwidth As Single

    Dim scaleX As Single, scaleY As Single

    Dim HelicalNum As Integer
    Dim helicalThickness() As Single
    Dim helicalSpacing() As Single
    Dim helicalDiameter() As Single
    Dim helicalTheta() As Single
    Sub inputDrawdata(ByVal SSWidth, ByVal Lfree, ByVal Lfix, ByVal pointofaxis, ByVal Dgrout, ByVal Lgrout, ByVal Dex, ByVal Thex, ByVal Lex, ByVal scaleX, ByVal scaleY, ByVal InitialOffset, ByRef MyPlates, ByVal Nhelix)
        Me.Lfree = Lfree
        Me.Lfix = Lfix
        ' Total drawn length; for example Lfix 6 and Lfree 4 give L 10, drawn from -5 to 5.
        Me.L = Lfix + Lfree
        Me.hc = hc
        Me.Dgrout = Dgrout
        Me.Lgrout = Lgrout
        Me.Dex = Dex
        Me.Thex = Thex
        Me.Lex = Lex
        Me.pointOfAxis = pointofaxis
        Me.SSwidth = SSWidth
        Dim dashValues() As Single = {5, 5}
        dashPen.DashPattern = dashValues
        Me.scaleX = scaleX
        Me.scaleY = scaleY

        Dim Num As Single = 0

        Dim ConvDX As Double = Project3D.GeneralInfo.ConvDX
        ' `ReDim` sizes each array to Nhelix+1 slots, and the loop fills only indices 1..Nhelix.
        ReDim helicalThickness(Nhelix)
        ReDim helicalSpacing(Nhelix)
        ReDim helicalDiameter(Nhelix)
        ReDim helicalTheta(Nhelix)
        For i = 1 To Nhelix
            helicalThickness(i) = ConvDX * MyPlates(Num).Th
            ' Spacing is cumulative from the fixed end. With InitialOffset 0.5 and each S 1.0, the
            ' helices sit at 0.5, 1.5 and 2.5.
            If i = 1 Then helicalSpacing(1) = InitialOffset Else helicalSpacing(i) = helicalSpacing(i - 1) + MyPlates(Num).S

            ' The drawn width is the hypotenuse of Dh and half the pitch, and the tilt is the
            ' angle whose tangent is half pitch over Dh. For example, Dh 0.3 and Pitch 0.08 give
            ' sqrt(0.09+0.0016)≈0.3027 before ConvDX, and atan(0.04/0.3)≈0.133 rad.
            helicalDiameter(i) = ConvDX * Math.Sqrt((MyPlates(Num).Dh) ^ 2 + (MyPlates(Num).Pitch / 2) ^ 2)
            helicalTheta(i) = Math.Atan((MyPlates(Num).Pitch / 2) / MyPlates(Num).Dh)

            ' Num advances only when MyPlates holds more than one plate; otherwise every helix
            ' reuses the first plate.
            If MyPlates.Count > 1 Then Num += 1
        Next
        HelicalNum = Nhelix
    End Sub
    Public Overrides Sub draw()
        ' The widest of shaft, grout and extension sets where the section and dimension lines
        ' stand.
        Dim WwidthMax As Object = Math.Max(Math.Max(SSwidth, Dgrout), Dex)
        ' The extension's inner part ends flush with the top: centred at L/2-Lex/2, it spans
        ' L/2-Lex to L/2.
        If Dex <> 0 Then drawFillRectangular(Me.Thinpen, Me.backSteelBrush, Dex - 2 * Thex, Lex, Me.scaleX, Me.scaleY, 0, L / 2 - Lex / 2)
        ' Grout covers -L/2+Lgrout up to -L/2+Lfix. With L 10, Lgrout 1 and Lfix 6, that is -4 to
        ' 1.
        If Dgrout <> 0 Then drawFillRectangular(Me.pen, Brushes.LightGray, Dgrout, Lfix - Lgrout, Me.scaleX, Me.scaleY, 0, -L / 2 + Lgrout + (Lfix - Lgrout) / 2)


        ' The shaft is painted after grout and extension so it shows over them.
        drawFillRectangular(Me.Thinpen, Me.frontSteelBrush, SSwidth, L, Me.scaleX, Me.scaleY, 0, 0)

        For kk = 1 To HelicalNum
            ' Each helix is a quad tilted by its theta, placed at its cumulative spacing above the
            ' bottom end.
            drawFillQuad(Me.SThinpen, Me.backSteelBrush, helicalDiameter(kk), 5 * helicalThickness(kk), helicalTheta(kk), Me.scaleX, Me.scaleY, 0, -L / 2 + helicalSpacing(kk))
        Next

        If Me.Dex <> 0 Then
            ' The walls are centred at ±(Dex/2-Thex/2), so their outer edges fall at ±Dex/2.
            drawFillRectangular(Me.Thinpen, Me.backSteelBrush, Me.Thex, Me.Lex, Me.scaleX, Me.scaleY, -Me.Dex / 2 + Me.Thex / 2, L / 2 - Lex / 2)
            drawFillRectangular(Me.Thinpen, Me.backSteelBrush, Me.Thex, Me.Lex, Me.scaleX, Me.scaleY, Me.Dex / 2 - Me.Thex / 2, L / 2 - Lex / 2)
        End If

        ' width is half the free horizontal canvas left beside the widest part, in drawing units.
        ' With Midwidth 200, WwidthMax 0.3 and scaleX 500: (400-150)/2/500 = 0.25.
        Dim width As Single = ((Me.Midwidth * 2 - WwidthMax * Me.scaleX)) / 2 / Me.scaleX
        Dim heigth As Single = (Me.Midheight * 2 - L * Me.scaleY) / 2 / Me.scaleY

        ' Section A-A' sits at L/2-(1-pointOfAxis)·L, which is -L/2+pointOfAxis·L. For L 10 and
        ' pointOfAxis 0.4, that is y = -1.
        drawline(Me.dashPen, -(WwidthMax / 2 + width / 2), (WwidthMax / 2 + width / 2), L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L, Me.scaleX, Me.scaleY)
        drawline(Me.dashPen, -(WwidthMax / 2 + width / 2), -(WwidthMax / 2 + width / 2), L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L + heigth / 2, Me.scaleX, Me.scaleY)
        drawline(Me.dashPen, (WwidthMax / 2 + width / 2), (WwidthMax / 2 + width / 2), L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L + heigth / 2, Me.scaleX, Me.scaleY)

        ' Offsets are given in pixels and divided by the scale to convert them to drawing units.
        drawtext("A", -(WwidthMax / 2 + width / 2) - (4) / Me.scaleX, L / 2 - (1 - pointOfAxis) * L + heigth / 2 + 12 / Me.scaleY, Me.scaleX, Me.scaleY)
        drawtext("A'", (WwidthMax / 2 + width / 2) - (4) / Me.scaleX, L / 2 - (1 - pointOfAxis) * L + heigth / 2 + 12 / Me.scaleY, Me.scaleX, Me.scaleY)

        ' The left dimension runs from the top to the section line, with a gap of ±8 pixels at its
        ' midpoint for the label.
        drawline(Me.pen, -((WwidthMax / 2 + 2 * width / 3)), -((WwidthMax / 2 + 2 * width / 3)), L / 2, L / 2 - (1 - pointOfAxis) * L / 2 + 8 / Me.scaleY, Me.scaleX, Me.scaleY)
        drawline(Me.pen, -((WwidthMax / 2 + 2 * width / 3)), -((WwidthMax / 2 + 2 * width / 3)), L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L / 2 - 8 / Me.scaleY, Me.scaleX, Me.scaleY)
        drawline(Me.pen, -((WwidthMax / 2 + 2 * width / 3)) - 6 / Me.scaleX, -((WwidthMax / 2 + 2 * width / 3)) + 6 / Me.scaleX, L / 2, L / 2, Me.scaleX, Me.scaleY)
        drawline(Me.pen, -((WwidthMax / 2 + 2 * width / 3)) - 6 / Me.scaleX, -((WwidthMax / 2 + 2 * width / 3)) + 6 / Me.scaleX, L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L, Me.scaleX, Me.scaleY)
        drawtext(Math.Round((1 - pointOfAxis) * L, 2) & Project3D.GeneralInfo.UnitL, -((WwidthMax / 2 + 2 * width / 3)) - 6 / Me.scaleX, L / 2 - (1 - pointOfAxis) * L / 2 + 6 / Me.scaleY, Me.scaleX, Me.scaleY)
        ' The right dimension spans the full length, leaving a gap between ±0.1·L for the label
        ' drawn near y = 0.
        drawline(Me.pen, (WwidthMax / 2 + 2 * width / 3), (WwidthMax / 2 + 2 * width / 3), -L / 2, -0.2 * L / 2, Me.scaleX, Me.scaleY)
        drawline(Me.pen, (WwidthMax / 2 + 2 * width / 3), (WwidthMax / 2 + 2 * width / 3), L / 2, 0.2 * L / 2, Me.scaleX, Me.scaleY)
        drawline(Me.pen, (WwidthMax / 2 + 2 * width / 3) - 6 / Me.scaleX, (WwidthMax / 2 + 2 * width / 3) + 6 / Me.scaleX, -L / 2, -L / 2, Me.scaleX, Me.scaleY)
        drawline(Me.pen, (WwidthMax / 2 + 2 * width / 3) - 6 / Me.scaleX, (WwidthMax / 2 + 2 * width / 3) + 6 / Me.scaleX, L / 2, L / 2, Me.scaleX, Me.scaleY)
        drawtext(Math.Round(L, 2) & Project3D.GeneralInfo.UnitL, (WwidthMax / 2 + 2 * width / 3) - 6 / Me.scaleX, 12 / Me.scaleY, Me.scaleX, Me.scaleY)
    End Sub

End Class
End Namespace
