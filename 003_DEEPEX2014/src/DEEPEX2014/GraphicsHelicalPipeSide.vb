' Draws a side view of a pipe with helical plates, scaled onto the canvas. inputDrawdata must run
' first: it copies the sizes and scales into fields and builds the per-helix geometry. draw then
' renders only from those fields. In the drawing, x is centred on the pipe axis and y runs from
' -L/2 at one end to L/2 at the other. Helix data live in parallel 1-based arrays, and draw
' finishes with dashed rotation-point markers and two length dimensions.
Option Strict Off
Option Explicit On
Namespace DEEPEX2014
Public Class GraphicsHelicalPipeSide
    Inherits Graphics2D

    ''' <summary>
    ''' L is set to Lfix + Lfree in inputDrawdata, and pointOfAxis acts as a fraction of L measured
    ''' up from the -L/2 end.
    ''' </summary>
    Dim diameter, hc, Dgrout, Lgrout, Dex, Thex, Lex, Lfree, Lfix, L, pointOfAxis As Single
    Dim pen As New Pen(Brushes.Black, 1)
    Dim Thinpen As New Pen(Brushes.Black, 0.3)
    Dim SThinpen As New Pen(Brushes.Black, 0.1)
    Dim dashPen As New Pen(Color.Black, 1)

    Dim backSteelBrush As New SolidBrush(Color.FromArgb(126, 126, 126))
    Dim frontSteelBrush As New SolidBrush(Color.FromArgb(102, 102, 102))

    Dim scaleX, scaleY As Single

    Private HelicalNum As Integer
    Private helicalThickness(), helicalSpacing(), helicalDiameter(), helicalTheta() As Single


    Public Sub inputDrawdata(diameter As Object, Lfree As Object, Lfix As Object, pointofaxis As Object, hc As Object, Dgrout As Object, Lgrout As Object, Dex As Object, Thex As Object, Lex As Object,
                             ScaleX As Object, ScaleY As Object, InitialOffset As Object, ByRef MyPlates As Object,
                             Nhelix As Object)

        Me.Lfree = Lfree
        Me.Lfix = Lfix
        Me.L = Lfix + Lfree
        Me.hc = hc
        Me.Dgrout = Dgrout
        Me.Lgrout = Lgrout
        Me.Dex = Dex
        Me.Thex = Thex
        Me.Lex = Lex

        Me.pointOfAxis = pointofaxis
        Me.diameter = diameter
        ' The dash pattern is only set here, so dashPen draws dashed lines only after
        ' inputDrawdata has run.
        dashPen.DashPattern = New Single() {5, 5}

        Me.scaleX = ScaleX
        Me.scaleY = ScaleY

        'Helical data extraction
        Dim cont As Single = 0.0#

        Dim ConvD As Double = MOD_3D_Project.Project3D.GeneralInfo.ConvDX

        ' Arrays get Nhelix+1 slots and index 0 stays unused, so both loops run from 1 to Nhelix;
        ' with Nhelix 0 no helix is drawn.
        ReDim helicalThickness(Nhelix)
        ReDim helicalSpacing(Nhelix)
        ReDim helicalDiameter(Nhelix)
        ReDim helicalTheta(Nhelix)

        'Compute beginning of the plate (coordinate of arrangement)
        For ii As Integer = 1 To Nhelix

            ' Thickness and diameter are converted by ConvD, while spacing (InitialOffset plus
            ' each S) is summed as given.
            helicalThickness(ii) = CSng(ConvD * MyPlates(cont).Th)

            If (ii = 1) Then
                helicalSpacing(1) = InitialOffset
            Else
                ' Spacing is cumulative: each helix sits S beyond the previous one, counted from
                ' the -L/2 end.
                helicalSpacing(ii) = (helicalSpacing(ii - 1) + MyPlates(cont).S)
            End If
            ' Size and tilt come from a right triangle of Dh and half the pitch: Dh 4 and Pitch 6
            ' give sqrt(16+9) = 5 (times ConvD) and theta = atan(3/4) ≈ 0.64 rad.
            helicalDiameter(ii) = CSng(ConvD * Math.Sqrt((MyPlates(cont).Dh ^ 2 + (MyPlates(cont).Pitch / 2) ^ 2)))
            helicalTheta(ii) = CSng(Math.Atan((MyPlates(cont).Pitch / 2) / MyPlates(cont).Dh))

            ' With a single plate, cont stays 0 and that plate serves every helix; otherwise helix
            ' ii reads plate ii-1.
            If (MyPlates.Count > 1) Then cont += 1

        Next

        HelicalNum = Nhelix

    End Sub

    Public Overrides Sub draw()

        ' The core spans the full length, narrowed by hc on each side, where the side strips are
        ' painted over it.
        drawFillRectangular(Thinpen, backSteelBrush, diameter - 2 * hc, L, scaleX, scaleY, 0, 0)
        'draw extraction
        If Dex <> 0 Then drawFillRectangular(Thinpen, backSteelBrush, Dex - 2 * Thex, Lex, scaleX, scaleY, 0, L / 2 - Lex / 2)
        'draw grout
        If Dgrout <> 0 Then drawFillRectangular(pen, Brushes.LightGray, Dgrout, Lfix - Lgrout, scaleX, scaleY, 0, -L / 2 + Lgrout + (Lfix - Lgrout) / 2)

        'draw left part
        drawFillRectangular(Thinpen, frontSteelBrush, hc, L, scaleX, scaleY, -diameter / 2 + hc / 2, 0)
        'draw right part
        drawFillRectangular(Thinpen, frontSteelBrush, hc, L, scaleX, scaleY, diameter / 2 - hc / 2, 0)

        'draw Extraction
        If Dex <> 0 Then
            ' Both extraction walls are centred at y = L/2 - Lex/2, so they span from L/2 - Lex to
            ' the L/2 end.
            drawFillRectangular(Thinpen, backSteelBrush, Thex, Lex, scaleX, scaleY, -Dex / 2 + Thex / 2, L / 2 - Lex / 2)
            drawFillRectangular(Thinpen, backSteelBrush, Thex, Lex, scaleX, scaleY, Dex / 2 - Thex / 2, L / 2 - Lex / 2)
        End If

        'draw helicals
        For ii As Integer = 1 To HelicalNum

            ' Helices are drawn after the walls so they lie on top, at -L/2 + spacing, with
            ' thickness enlarged five times.
            drawFillQuad(SThinpen, backSteelBrush, helicalDiameter(ii), 5 * helicalThickness(ii), helicalTheta(ii), scaleX, scaleY, 0, -L / 2 + helicalSpacing(ii))
        Next

        'Middle width
        Dim midX, midY As Single
        ' midX and midY are the spare room beside and above the pipe in drawing units: Midwidth
        ' 200, diameter 1 and scaleX 100 give (400 - 100)/2/100 = 1.5.
        midX = (Midwidth * 2 - diameter * scaleX) / 2 / scaleX
        midY = (Midheight * 2 - L * scaleY) / 2 / scaleY

        'Draw point of rotation line
        drawline(dashPen, -(diameter / 2 + midX / 2), diameter / 2 + midX / 2, L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L, scaleX, scaleY)
        ' The rotation level L/2 - (1 - pointOfAxis)*L equals -L/2 + pointOfAxis*L; for example, L
        ' 10 with 0.25 gives -2.5.
        drawline(dashPen, -(diameter / 2 + midX / 2), -(diameter / 2 + midX / 2), L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L + midY / 2, ScaleX, ScaleY)
        drawline(dashPen, diameter / 2 + midX / 2, diameter / 2 + midX / 2, L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L + midY / 2, ScaleX, ScaleY)

        drawtext("A", -(diameter / 2 + midX / 2) - 4 / scaleX, L / 2 - (1 - pointOfAxis) * L + midY / 2 + 12 / scaleY, scaleX, scaleY)
        drawtext("A'", diameter / 2 + midX / 2 - 4 / scaleX, L / 2 - (1 - pointOfAxis) * L + midY / 2 + 12 / scaleY, scaleX, scaleY)


        'Draw lower length along y
        drawline(pen, -(diameter / 2 + (2 * midX / 3)), -(diameter / 2 + (2 * midX / 3)), L / 2, L / 2 - (1 - pointOfAxis) * L / 2 + 8 / ScaleY, ScaleX, ScaleY) 'vertical
        ' This dimension runs from L/2 down to the rotation level, split with an 8-pixel gap
        ' either side of its midpoint for the text.
        drawline(pen, -(diameter / 2 + (2 * midX / 3)), -(diameter / 2 + (2 * midX / 3)), L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L / 2 - 8 / ScaleY, ScaleX, ScaleY) 'vertical
        drawline(pen, -(diameter / 2 + (2 * midX / 3)) - 6 / ScaleX, -(diameter / 2 + (2 * midX / 3)) + 6 / ScaleX, L / 2, L / 2, ScaleX, ScaleY) 'horizontal
        drawline(pen, -(diameter / 2 + (2 * midX / 3)) - 6 / ScaleX, -(diameter / 2 + (2 * midX / 3)) + 6 / ScaleX, L / 2 - (1 - pointOfAxis) * L, L / 2 - (1 - pointOfAxis) * L, ScaleX, ScaleY) 'horizontal
        drawtext(Math.Round((1 - pointOfAxis) * L, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, -(diameter / 2 + (2 * midX / 3)) - 6 / ScaleX, L / 2 - (1 - pointOfAxis) * L / 2 + 6 / ScaleY, ScaleX, ScaleY)

        'Draw Whole lenght
        drawline(pen, (diameter / 2 + (2 * midX / 3)), (diameter / 2 + (2 * midX / 3)), -L / 2, -0.2 * L / 2, ScaleX, ScaleY) 'vertical
        ' The right dimension leaves a gap from -0.1*L to 0.1*L, where its text sits at y =
        ' 12/ScaleY.
        drawline(pen, (diameter / 2 + (2 * midX / 3)), (diameter / 2 + (2 * midX / 3)), L / 2, 0.2 * L / 2, ScaleX, ScaleY) 'vertical
        drawline(pen, (diameter / 2 + (2 * midX / 3)) - 6 / ScaleX, (diameter / 2 + (2 * midX / 3)) + 6 / ScaleX, -L / 2, -L / 2, ScaleX, ScaleY) 'horizontal
        drawline(pen, (diameter / 2 + (2 * midX / 3)) - 6 / ScaleX, (diameter / 2 + (2 * midX / 3)) + 6 / ScaleX, L / 2, L / 2, ScaleX, ScaleY) 'horizontal
        drawtext(Math.Round(L, 2) & MOD_3D_Project.Project3D.GeneralInfo.UnitL, (diameter / 2 + (2 * midX / 3)) - 6 / ScaleX, 12 / ScaleY, ScaleX, ScaleY)

    End Sub

End Class
End Namespace
