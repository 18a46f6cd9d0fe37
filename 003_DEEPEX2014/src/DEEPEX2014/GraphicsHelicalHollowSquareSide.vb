' Draws a side view of a hollow section carrying helical plates, with an axis marker A–A' and two
' length dimensions. inputDrawdata must run before draw: it stores the sizes and turns each plate
' into a drawn width, thickness, tilt angle and position along the length. draw then paints rear
' fills first and front walls over them, overlays one quad per helix, and adds the dashed axis and
' dimension lines. Positions are in model units centred on the figure, running from -L/2 to +L/2,
' and are multiplied by figScaleX/figScaleY when drawn.
Option Explicit On
Imports System.Drawing
Namespace DEEPEX2014
    Public Class GraphicsHelicalHollowSquareSide
        Inherits Graphics2D
        Dim diameter, hc, Dgrout, Lgrout, Dex, Thex, Lex, Lfree, Lfix, L, axisRatio As Single
        Dim pen As New Pen(Brushes.Black, 1)
        Dim Thinpen As New Pen(Brushes.Black, 0.3)
        Dim SThinpen As New Pen(Brushes.Black, 0.1)
        Dim dashPen As New Pen(Color.Black, 1)
        Dim backSteelBrush As New SolidBrush(Color.FromArgb(126, 126, 126))
        Dim frontSteelBrush As New SolidBrush(Color.FromArgb(102, 102, 102))
        Dim figScaleX, figScaleY As Single ' dimensioni effettive della figura scalata, necessarie per calcolare gli offset e rendere simmetrici gli assi AA' e BB'
        Dim HelicalNum As Integer
        ''' <summary>
        ''' These four arrays are ReDim'd to Nhelix, so they hold Nhelix+1 entries; only indices 1
        ''' to Nhelix are filled, and index 0 stays unused.
        ''' </summary>
        Dim helicalThickness() As Single
        Dim helicalSpacing() As Single
        Dim helicalDiameter() As Single
        Dim helicalTheta() As Single
        ''' <summary>
        ''' The parameters are untyped, so MyPlates is late bound; it must expose Count and an
        ''' indexer whose items have Th, S, Dh and Pitch.
        ''' </summary>
        Public Sub inputDrawdata(ByVal diameter, ByVal Lfree, ByVal Lfix, ByVal pointofaxis, ByVal hc, ByVal Dgrout, ByVal Lgrout, ByVal Dex, ByVal Thex, ByVal Lex, ByVal ScaleX, ByVal ScaleY, ByVal InitialOffset, ByRef MyPlates, ByVal Nhelix)
            Me.Lfree = Lfree
            Me.Lfix = Lfix
            Me.L = Lfix + Lfree
            Me.hc = hc
            Me.Dgrout = Dgrout
            Me.Lgrout = Lgrout
            Me.Dex = Dex
            Me.Thex = Thex
            Me.Lex = Lex
            Me.axisRatio = pointofaxis
            Me.diameter = diameter
            Me.dashPen.DashPattern = New Single() {5, 5}
            Me.figScaleX = ScaleX
            Me.figScaleY = ScaleY

            Dim k As Single = 0
            ' convD scales only the thickness and the drawn diameter; S and InitialOffset are used
            ' as given.
            Dim convD As Double = MOD_3D_Project.Project3D.GeneralInfo.ConvDX
            ReDim Me.helicalThickness(Nhelix)
            ReDim Me.helicalSpacing(Nhelix)
            ReDim Me.helicalDiameter(Nhelix)
            ReDim Me.helicalTheta(Nhelix)

            For j As Integer = 1 To Nhelix
                Me.helicalThickness(j) = convD * MyPlates(k).Th
                If j = 1 Then
                    Me.helicalSpacing(1) = InitialOffset
                Else
                    ' Positions are cumulative. With InitialOffset 0.5 and every S equal to 1.0,
                    ' the helices fall at 0.5, 1.5 and 2.5 from the -L/2 end.
                    Me.helicalSpacing(j) = Me.helicalSpacing(j - 1) + MyPlates(k).S
                End If
                ' The drawn width is the hypotenuse of Dh and half the pitch, and the tilt is the
                ' matching angle. For Dh 0.3 and Pitch 0.08 this gives sqrt(0.09+0.0016) ≈ 0.303
                ' times convD, and atan(0.04/0.3) ≈ 0.133 rad.
                Me.helicalDiameter(j) = convD * Math.Sqrt((MyPlates(k).Dh ^ 2 + (MyPlates(k).Pitch / 2) ^ 2))
                Me.helicalTheta(j) = Math.Atan(MyPlates(k).Pitch / 2 / MyPlates(k).Dh)
                ' With a single plate, every helix reuses MyPlates(0). Otherwise MyPlates
                ' must hold at least Nhelix entries.
                If MyPlates.Count > 1 Then k += 1
            Next
            Me.HelicalNum = Nhelix
        End Sub
        Public Overrides Sub draw()

            drawFillRectangular(Thinpen, backSteelBrush, diameter - 2 * hc, L, figScaleX, figScaleY, 0, 0)
            ' The Dex section is centred at L/2 - Lex/2, so it spans from L/2 - Lex up to the +L/2
            ' end.
            If Dex <> 0 Then drawFillRectangular(Thinpen, backSteelBrush, Dex - 2 * Thex, Lex, figScaleX, figScaleY, 0, L / 2 - Lex / 2)
            ' This strip runs from -L/2+Lgrout to -L/2+Lfix. With L=10, Lfix=4 and Lgrout=1 it
            ' spans -4 to -1.
            If Dgrout <> 0 Then drawFillRectangular(pen, Brushes.LightGray, Dgrout, Lfix - Lgrout, figScaleX, figScaleY, 0, -L / 2 + Lgrout + (Lfix - Lgrout) / 2)
            ' Walls of width hc are centred at ±(diameter/2 - hc/2), so their outer edges lie at
            ' ±diameter/2 over the rear fill.
            drawFillRectangular(Thinpen, frontSteelBrush, hc, L, figScaleX, figScaleY, (-diameter / 2 + hc / 2), 0)
            drawFillRectangular(Thinpen, frontSteelBrush, hc, L, figScaleX, figScaleY, (diameter / 2 - hc / 2), 0)
            If Dex <> 0 Then
                drawFillRectangular(Thinpen, backSteelBrush, Thex, Lex, figScaleX, figScaleY, (-Dex / 2 + Thex / 2), (L / 2 - Lex / 2))
                drawFillRectangular(Thinpen, backSteelBrush, Thex, Lex, figScaleX, figScaleY, (Dex / 2 - Thex / 2), (L / 2 - Lex / 2))
            End If

            Dim pX, pY As Single ' offset per spostare al centro le assi di simmetria AA' e BB'
            For i As Integer = 1 To HelicalNum
                ' The helices are drawn after the walls so they sit on top; thickness is shown
                ' five times larger.
                drawFillQuad(SThinpen, backSteelBrush, helicalDiameter(i), 5 * helicalThickness(i), helicalTheta(i), figScaleX, figScaleY, 0, -(L / 2) + helicalSpacing(i))
            Next
            ' pX is half the canvas width left over around the figure, in model units. With
            ' Midwidth 200, diameter 1 and figScaleX 100: (400-100)/2/100 = 1.5.
            pX = (Midwidth * 2 - diameter * figScaleX) / 2 / figScaleX
            pY = (Midheight * 2 - L * figScaleY) / 2 / figScaleY
            ' The axis height L/2 - (1-axisRatio)*L equals -L/2 + axisRatio*L. With L=10 and
            ' axisRatio 0.7 it lies at y=2.
            drawline(dashPen, (-(diameter / 2 + pX / 2)), (diameter / 2 + pX / 2), (L / 2 - (1 - axisRatio) * L), (L / 2 - (1 - axisRatio) * L), figScaleX, figScaleY)
            drawline(dashPen, (-(diameter / 2 + pX / 2)), (-(diameter / 2 + pX / 2)), (L / 2 - (1 - axisRatio) * L), (L / 2 - (1 - axisRatio) * L + pY / 2), figScaleX, figScaleY)
            drawline(dashPen, (diameter / 2 + pX / 2), (diameter / 2 + pX / 2), (L / 2 - (1 - axisRatio) * L), (L / 2 - (1 - axisRatio) * L + pY / 2), figScaleX, figScaleY)
            ' Pixel offsets are divided by the scale so the labels shift by fixed pixels at any
            ' zoom.
            drawtext("A", (-(diameter / 2 + pX / 2) - 4 / figScaleX), (L / 2 - (1 - axisRatio) * L + pY / 2 + 12 / figScaleY), figScaleX, figScaleY)
            drawtext("A'", (diameter / 2 + pX / 2 - 4 / figScaleX), (L / 2 - (1 - axisRatio) * L + pY / 2 + 12 / figScaleY), figScaleX, figScaleY)
            ' These two segments leave a 16-pixel gap around the midpoint for the distance text
            ' placed there.
            drawline(pen, (-(diameter / 2 + 2 * pX / 3)), (-(diameter / 2 + 2 * pX / 3)), (L / 2), (L / 2 - (1 - axisRatio) * L / 2 + 8 / figScaleY), figScaleX, figScaleY)
            drawline(pen, (-(diameter / 2 + 2 * pX / 3)), (-(diameter / 2 + 2 * pX / 3)), (L / 2 - (1 - axisRatio) * L), (L / 2 - (1 - axisRatio) * L / 2 - 8 / figScaleY), figScaleX, figScaleY)
            drawline(pen, (-(diameter / 2 + 2 * pX / 3) - 6 / figScaleX), (-(diameter / 2 + 2 * pX / 3) + 6 / figScaleX), (L / 2), (L / 2), figScaleX, figScaleY)
            drawline(pen, (-(diameter / 2 + 2 * pX / 3) - 6 / figScaleX), (-(diameter / 2 + 2 * pX / 3) + 6 / figScaleX), (L / 2 - (1 - axisRatio) * L), (L / 2 - (1 - axisRatio) * L), figScaleX, figScaleY)
            drawtext(Math.Round((1 - axisRatio) * L, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, (-(diameter / 2 + 2 * pX / 3) - 6 / figScaleX), (L / 2 - (1 - axisRatio) * L / 2 + 6 / figScaleY), figScaleX, figScaleY)
            ' The overall-length line on the right is broken between ±0.1*L, where the L text is
            ' written near y=0.
            drawline(pen, (diameter / 2 + 2 * pX / 3), (diameter / 2 + 2 * pX / 3), (-L / 2), (-0.2 * L / 2), figScaleX, figScaleY)
            drawline(pen, (diameter / 2 + 2 * pX / 3), (diameter / 2 + 2 * pX / 3), (L / 2), (0.2 * L / 2), figScaleX, figScaleY)
            drawline(pen, (diameter / 2 + 2 * pX / 3 - 6 / figScaleX), (diameter / 2 + 2 * pX / 3 + 6 / figScaleX), (-L / 2), (-L / 2), figScaleX, figScaleY)
            drawline(pen, (diameter / 2 + 2 * pX / 3 - 6 / figScaleX), (diameter / 2 + 2 * pX / 3 + 6 / figScaleX), (L / 2), (L / 2), figScaleX, figScaleY)
            drawtext(Math.Round(L, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, (diameter / 2 + 2 * pX / 3 - 6 / figScaleX), (12 / figScaleY), figScaleX, figScaleY)
        End Sub
    End Class

End Namespace
