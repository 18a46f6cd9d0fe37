' Draws the cross-section of a hollow circular concrete member: a shaded ring, then ordinary
' reinforcement, prestressing bars or strands, steel beams, horizontal dimension lines and a
' centre mark. inputDrawdata only copies values and lists into fields. draw reads PRS even when
' the diameter is not positive, so inputDrawdata must run first. PrestressType chooses the
' content: 0 draws ordinary bars only, 1 draws prestressing only, and 2 draws both. The pipe is
' centred at the origin, and every position goes through the single scale computed in draw.
Namespace DEEPEX2014
Public Class GraphicsConcreteCircularHollow
    Inherits Graphics2D

    Dim diameter As Single
    Dim Di As Single
    Dim hc As Single
    Dim numberofbundles As Integer
    Dim Dlong As Single
    Dim Nlong As Integer
    Dim Nlayers As Single

    Dim pen As New Pen(Brushes.Black, 1)
    Dim pen2 As New Pen(Brushes.DimGray, 1)

    Private positionedBeams As List(Of PositionedSteelBeam)
    Private userreinforcement As List(Of ReinforcementLayer)
    Private hasSTeelBeams, hasUserRebars As Boolean
    Private PRS As PrestressParameters

    ''' <summary>
    ''' Lists are stored by reference, so changes the caller makes later show up on the next draw.
    ''' The beam and rebar lists are stored only when their flags are set, and draw reads each list
    ''' only under the same flag.
    ''' </summary>
    Public Sub inputDrawdata(diameter, di, hc, numberofbundles, nlong, dlong, Nlayers, ByRef PositionedSteelBeams, ByRef hasSteelBeams, ByRef hasUserReinforcement, ByRef ReinforcementLayers, ByRef PRS)
        Me.diameter = diameter
        Me.hc = hc
        Me.numberofbundles = numberofbundles
        Me.Nlong = nlong
        Me.Dlong = dlong
        Me.Nlayers = Nlayers
        Me.Di = di
        Me.hasSTeelBeams = hasSteelBeams
        Me.hasUserRebars = hasUserReinforcement

        If hasSteelBeams Then positionedBeams = PositionedSteelBeams

        If hasUserReinforcement Then
            userreinforcement = ReinforcementLayers
        End If

        Me.PRS = PRS

    End Sub

    Public Overrides Sub draw()

        Dim scale As Single
        ' The section fills 70% of the smaller canvas side. For a 400 by 300 canvas and diameter
        ' 1.5, scale = 0.7 * 300 / 1.5 = 140 pixels per unit.
        scale = 0.7 * Math.Min(width, height) / diameter

        Dim Lhorizontaldimensions

        If diameter > 0 Then

            ' Wall thickness is half the difference of the diameters: 1.5 and 1.1 give a 0.2 wall.
            drawfillPipe(pen, Brushes.LightGray, diameter, (diameter - Di) / 2, scale, 0, 0)

            If (PRS.PrestressType = 2 Or PRS.PrestressType = 0) Then
                ' draw user reinforcement

                If hasUserRebars Then

                    ' Each layer places nBars bars along the segment from (X1,Y1) to (X2,Y2) at
                    ' fractions (j-1)/nBars. The last bar therefore stops one step short of the
                    ' end point: 4 bars from X 0 to 1 land at 0, 0.25, 0.5 and 0.75.
                    For i = 1 To userreinforcement.Count
                        For j = 1 To userreinforcement(i - 1).nBars

                            Dim XX As Single = userreinforcement(i - 1).X1 + (j - 1) / userreinforcement(i - 1).nBars * (userreinforcement(i - 1).X2 - userreinforcement(i - 1).X1)
                            Dim YY As Single = userreinforcement(i - 1).Y1 + (j - 1) / userreinforcement(i - 1).nBars * (userreinforcement(i - 1).Y2 - userreinforcement(i - 1).Y1)

                            drawFillCircle(pen, Brushes.Black, userreinforcement(i - 1).R.D, scale, XX, YY)
                        Next
                    Next

                Else

                    ' draw longitudinal bars
                    If hc <> 0 Then drawCircle(pen2, diameter - 2 * hc + Dlong, scale, 0, 0)

                    ' Bar centres lie on radius (diameter - 2*hc)/2 at equal angles; diameter 1.5,
                    ' hc 0.1 and Nlong 8 put them 0.65 from the centre, 45 degrees apart. The
                    ' guide circle, of diameter diameter - 2*hc + Dlong, touches the outer edges
                    ' of the bars.
                    For i = 1 To Nlong
                        Dim alpha As Single = 2 * Math.PI * (i - 1) / Nlong
                        Dim YY As Single = (diameter - 2 * hc) / 2 * Math.Sin(alpha)
                        Dim XX As Single = (diameter - 2 * hc) / 2 * Math.Cos(alpha)
                        drawFillCircle(pen, Brushes.Black, Dlong, scale, YY, XX)
                    Next


                End If
            End If

        End If


        If (PRS.PrestressType = 2 Or PRS.PrestressType = 1) Then
            ' Every layout below uses d for the bar size and sets bar centres d/4 inside the drawn
            ' outline.
            Dim d = PrestressedReinforcements(PRS.PrestressBarIndex).R.D

            Select Case PRS.PrestressBarLayout

                Case 0
                    ' draw prestressed bars - layout: circular 
                    drawCircle(pen2, PRS.PrestressBar_D, scale, 0, 0)
                    ' With PrestressBar_D 0.8 and d 0.04, bars sit on radius (0.8 - 0.02)/2 =
                    ' 0.39.
                    For i = 1 To PRS.PrestressSet_NbarsX
                        Dim alpha As Single = 2 * Math.PI * (i - 1) / PRS.PrestressSet_NbarsX

                        Dim YY As Single = (PRS.PrestressBar_D - d / 2) / 2 * Math.Sin(alpha)
                        Dim XX As Single = (PRS.PrestressBar_D - d / 2) / 2 * Math.Cos(alpha)

                        drawFillCircle(pen, Brushes.Magenta, d, scale, YY, XX)
                    Next

                Case 1
                    ' draw prestressed bars - layout rectangular - equal distances
                    drawRectangular(pen, Brushes.LightGray, PRS.PrestressBar_D, PRS.PrestressBar_D, scale, scale, 0, 0)

                    ' Bars sit on a square of side s = PrestressBar_D - d/2, with NbarsX per side
                    ' including the corners, spaced s/(NbarsX-1). Side 0.6, d 0.04 and 4 bars give
                    ' x = -0.29, -0.097, 0.097, 0.29. Both loops draw the corner bars.
                    For i = 0 To PRS.PrestressSet_NbarsX - 1    ' front layer
                        Dim X As Single = -(PRS.PrestressBar_D - d / 2) / 2 + (PRS.PrestressBar_D - d / 2) * i / (PRS.PrestressSet_NbarsX - 1)
                        Dim Y As Single = -(PRS.PrestressBar_D - d / 2) / 2
                        drawFillCircle(pen, Brushes.Magenta, d, scale, X, Y)
                        Y = (PRS.PrestressBar_D - d / 2) / 2
                        drawFillCircle(pen, Brushes.Magenta, d, scale, X, Y)
                    Next
                    For i = 0 To PRS.PrestressSet_NbarsX - 1    ' side layer
                        Dim Y As Single = -(PRS.PrestressBar_D - d / 2) / 2 + (PRS.PrestressBar_D - d / 2) * i / (PRS.PrestressSet_NbarsX - 1)
                        Dim X As Single = -(PRS.PrestressBar_D - d / 2) / 2
                        drawFillCircle(pen, Brushes.Magenta, d, scale, X, Y)
                        X = (PRS.PrestressBar_D - d / 2) / 2
                        drawFillCircle(pen, Brushes.Magenta, d, scale, X, Y)
                    Next


                Case 2
                    ' draw prestressed bars - layout ; rectangular_2
                    drawRectangular(pen, Brushes.LightGray, PRS.PrestressBar_D, PRS.PrestressBar_B, scale, scale, 0, 0)

                    For i = 0 To PRS.PrestressSet_NbarsX - 1    ' front layer
                        Dim X As Single = -(PRS.PrestressBar_D - d / 2) / 2 + (PRS.PrestressBar_D - d / 2) * i / (PRS.PrestressSet_NbarsX - 1)
                        Dim Y As Single = -(PRS.PrestressBar_B - d / 2) / 2
                        drawFillCircle(pen, Brushes.Magenta, d, scale, X, Y)
                        Y = (PRS.PrestressBar_B - d / 2) / 2
                        drawFillCircle(pen, Brushes.Magenta, d, scale, X, Y)
                    Next
                    ' Side bars take fractions i/(NbarsY+1), which skips the corners already
                    ' drawn; NbarsY 2 places them at 1/3 and 2/3 of the height.
                    For i = 1 To PRS.PrestressSet_NbarsY    ' intermediate layer
                        Dim Y As Single = -(PRS.PrestressBar_B - d / 2) / 2 + (PRS.PrestressBar_B - d / 2) * i / (PRS.PrestressSet_NbarsY + 1)
                        Dim X As Single = -(PRS.PrestressBar_D - d / 2) / 2
                        drawFillCircle(pen, Brushes.Magenta, d, scale, X, Y)
                        X = (PRS.PrestressBar_D - d / 2) / 2
                        drawFillCircle(pen, Brushes.Magenta, d, scale, X, Y)
                    Next


                Case 3
                    ' draw prestressed bars - layout :strands
                    For i = 1 To PRS.PrestressStrands.Count
                        For j = 1 To PRS.PrestressStrands(i - 1).nBars
                            Dim XX As Single = PRS.PrestressStrands(i - 1).X1 + (j - 1) / PRS.PrestressStrands(i - 1).nBars * (PRS.PrestressStrands(i - 1).X2 - PRS.PrestressStrands(i - 1).X1)
                            Dim YY As Single = PRS.PrestressStrands(i - 1).Y1 + (j - 1) / PRS.PrestressStrands(i - 1).nBars * (PRS.PrestressStrands(i - 1).Y2 - PRS.PrestressStrands(i - 1).Y1)

                            drawFillCircle(pen, Brushes.Magenta, PRS.PrestressStrands(i - 1).R.D, scale, XX, YY)

                        Next
                    Next
            End Select

        End If

        ' draw steel beams
        If hasSTeelBeams Then

            For i = 1 To positionedBeams.Count
                drawSteelBeam(positionedBeams(i - 1), Brushes.Gray, pen, scale, scale)
            Next

        End If

        ' Free height between the section top and the canvas edge, in drawing units: 300/2/140 -
        ' 0.75 = 0.321. The overall diameter line sits at 75% of this gap, and the wall and core
        ' lines sit at 25%.
        Lhorizontaldimensions = height / 2 / scale - diameter / 2

        drawHorizontalDimensions(pen, -diameter / 2, diameter / 2, diameter / 2 + Lhorizontaldimensions * 0.75, diameter / 2 + Lhorizontaldimensions * 0.75, Math.Round(diameter, 2) & Project3D.GeneralInfo.UnitD, scale, scale)
        ' These three lines split the diameter into the right wall, the left wall and a core of
        ' width diameter - 2*hc. Labels are rounded to two decimals.
        drawHorizontalDimensions(pen, diameter / 2 - hc, diameter / 2, diameter / 2 + Lhorizontaldimensions * 0.25, diameter / 2 + Lhorizontaldimensions * 0.25, Math.Round(hc, 2) & Project3D.GeneralInfo.UnitD, scale, scale)
        drawHorizontalDimensions(pen, -diameter / 2 + hc, -diameter / 2, diameter / 2 + Lhorizontaldimensions * 0.25, diameter / 2 + Lhorizontaldimensions * 0.25, Math.Round(hc, 2) & Project3D.GeneralInfo.UnitD, scale, scale)
        drawHorizontalDimensions(pen, -diameter / 2 + hc, diameter / 2 - hc, diameter / 2 + Lhorizontaldimensions * 0.25, diameter / 2 + Lhorizontaldimensions * 0.25, Math.Round(diameter - 2 * hc, 2) & Project3D.GeneralInfo.UnitD, scale, scale)


        ' The centre mark is omitted whenever user reinforcement is shown.
        If hasUserRebars = False Then ' center of gravity
            drawCg(0, 0)
        End If

    End Sub

End Class
End Namespace
