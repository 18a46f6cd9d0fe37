' Draws the cross-section of an octagonal concrete member on the Graphics2D canvas, with its bars,
' optional prestressing, embedded steel beams and dimension lines. inputDrawdata must be called
' before draw, because draw reads only the fields it fills, and it dereferences PRS whenever D is
' positive. All geometry is in model units centred on the section. One scale factor, worked out
' from the canvas size and D, turns every coordinate into pixels.
Namespace DEEPEX2014
Public Class GraphicsConcreteOCta : Inherits Graphics2D

    Private D, hc, S As Single
    Private numberofbundles As Integer
    Private longBarDiameter As Single

    Private longBarCount As Integer
    Private Nlayers As Single
    Private pen As New Pen(Brushes.Black, 1)
    Private pen2 As New Pen(Brushes.DimGray, 1)

    Private positionedBeams As List(Of PositionedSteelBeam)
    Private userreinforcement As List(Of ReinforcementLayer)
    Private hasBeams, hasUserRebars As Boolean
    Private PRS As PrestressParameters
    ''' <summary>
    ''' The parameters are untyped, so values arrive as Object and are converted when they are
    ''' assigned to the Single and Integer fields. The beam and reinforcement lists are stored only
    ''' when their flag is set. Otherwise those fields keep whatever they held before, and draw
    ''' never reads them because it checks the same flags.
    ''' </summary>
    Public Sub inputDrawdata(ByVal diameter, S, hc, numberofbundles, nlong, dlong, Nlayers, ByRef PositionedSteelBeams, ByRef hasSteelBeams, ByRef hasUserReinforcement, ByRef ReinforcementLayers, ByRef PRS)

        D = diameter
        Me.S = S
        Me.hc = hc
        Me.numberofbundles = numberofbundles
        longBarCount = nlong
        longBarDiameter = dlong
        Me.Nlayers = Nlayers

        hasBeams = hasSteelBeams
        hasUserRebars = hasUserReinforcement
        If hasSteelBeams Then positionedBeams = PositionedSteelBeams
        If hasUserReinforcement Then userreinforcement = ReinforcementLayers
        Me.PRS = PRS
    End Sub

    Public Overrides Sub draw()
        ' The diameter fills 70% of the shorter canvas side: with width 400, height 300 and D 600,
        ' scale is 0.35 and D draws at 210 px. When D is 0 the If below skips all drawing.
        Dim scale As Single = 0.7 * Math.Min(width, height) / D
        Dim x, y, teta As Single


        If D > 0 Then
            drawFillOctagon(pen, Brushes.LightGray, D, S, scale)

            If Not hc = 0 Then
                ' Diameter D - 2hc + longBarDiameter puts this circle half a bar beyond the
                ' bar-centre radius (D - 2hc)/2, so it touches the outer edge of the default bars.
                drawCircle(pen2, D - 2 * hc + longBarDiameter, scale)
            End If


            If hasUserRebars Then


                For j = 1 To userreinforcement.Count

                    For i = 1 To userreinforcement(j - 1).nBars
                        ' Each layer spreads nBars bars from (X1,Y1) toward (X2,Y2) in steps of
                        ' 1/nBars of the span, so the last bar lands one step before the end
                        ' point: nBars 4 from X 0 to 8 gives 0, 2, 4 and 6.
                        Dim x1 As Single = userreinforcement(j - 1).X1 + (i - 1) / userreinforcement(j - 1).nBars * (userreinforcement(j - 1).X2 - userreinforcement(j - 1).X1)
                        Dim y1 As Single = userreinforcement(j - 1).Y1 + (i - 1) / userreinforcement(j - 1).nBars * (userreinforcement(j - 1).Y2 - userreinforcement(j - 1).Y1)
                        drawFillCircle(pen, Brushes.Black, userreinforcement(j - 1).R.D, scale, x1, y1)
                    Next
                Next
            Else

                ' Bars are evenly spaced on radius (D - 2hc)/2, starting where teta is 0 (x 0, y
                ' positive). For example, 8 bars are 45 degrees apart. A count of 0 draws none.
                For i = 1 To longBarCount
                    teta = 2 * Math.PI * (i - 1) / longBarCount
                    x = (D - 2 * hc) / 2 * Math.Sin(teta)
                    y = (D - 2 * hc) / 2 * Math.Cos(teta)
                    drawFillCircle(pen, Brushes.Black, longBarDiameter, scale, x, y)
                Next
            End If


            ' Prestress is drawn only for types 1 and 2. Layouts 0 to 2 use the Dbar size looked
            ' up from the selected prestress bar, while layout 3 uses each strand layer's own
            ' size.
            If PRS.PrestressType = 2 Or PRS.PrestressType = 1 Then

                Dim Dbar = PrestressedReinforcements(PRS.PrestressBarIndex).R.D

                Select Case PRS.PrestressBarLayout

                    Case 0
                        drawCircle(pen2, PRS.PrestressBar_D, scale)

                        For i = 1 To PRS.PrestressSet_NbarsX

                            teta = 2 * Math.PI * (i - 1) / PRS.PrestressSet_NbarsX
                            ' Bars sit on radius (PrestressBar_D - Dbar/2)/2, which is 19.5 for
                            ' PrestressBar_D 40 and Dbar 2, and are spaced evenly from the top
                            ' like the default bars.
                            x = (PRS.PrestressBar_D - Dbar / 2) / 2.0 * Math.Sin(teta)
                            y = (PRS.PrestressBar_D - Dbar / 2) / 2.0 * Math.Cos(teta)
                            drawFillCircle(pen, Brushes.Magenta, Dbar, scale, x, y)
                        Next

                    Case 1

                        drawRectangular(pen, Brushes.LightGray, PRS.PrestressBar_D, PRS.PrestressBar_D, scale, scale)

                        ' In the square layout, NbarsX bars run corner to corner along the bottom
                        ' and top edges, then the same along the left and right edges, so each
                        ' corner bar is drawn twice. With side 40, Dbar 2 and NbarsX 3, the
                        ' positions are -19.5, 0 and 19.5.
                        For i = 0 To PRS.PrestressSet_NbarsX - 1
                            x = -(PRS.PrestressBar_D - Dbar / 2) / 2.0 + (PRS.PrestressBar_D - Dbar / 2) * i / (PRS.PrestressSet_NbarsX - 1)
                            y = -(PRS.PrestressBar_D - Dbar / 2) / 2.0
                            drawFillCircle(pen, Brushes.Magenta, Dbar, scale, x, y)
                            y = (PRS.PrestressBar_D - Dbar / 2) / 2.0
                            drawFillCircle(pen, Brushes.Magenta, Dbar, scale, x, y)
                        Next

                        For i = 0 To PRS.PrestressSet_NbarsX - 1
                            y = -(PRS.PrestressBar_D - Dbar / 2) / 2.0 + (PRS.PrestressBar_D - Dbar / 2) * i / (PRS.PrestressSet_NbarsX - 1)
                            x = -(PRS.PrestressBar_D - Dbar / 2) / 2.0
                            drawFillCircle(pen, Brushes.Magenta, Dbar, scale, x, y)
                            x = (PRS.PrestressBar_D - Dbar / 2) / 2.0
                            drawFillCircle(pen, Brushes.Magenta, Dbar, scale, x, y)
                        Next


                    Case 2
                        drawRectangular(pen, Brushes.LightGray, PRS.PrestressBar_D, PRS.PrestressBar_B, scale, scale)

                        For i = 0 To PRS.PrestressSet_NbarsX - 1
                            x = -(PRS.PrestressBar_D - Dbar / 2) / 2.0 + (PRS.PrestressBar_D - Dbar / 2) * i / (PRS.PrestressSet_NbarsX - 1)
                            y = -(PRS.PrestressBar_B - Dbar / 2) / 2.0
                            drawFillCircle(pen, Brushes.Magenta, Dbar, scale, x, y)
                            y = (PRS.PrestressBar_B - Dbar / 2) / 2.0
                            drawFillCircle(pen, Brushes.Magenta, Dbar, scale, x, y)
                        Next

                        ' Side bars use i/(NbarsY + 1) for i from 1 to NbarsY, so they fill only
                        ' the interior and skip the corners already placed by the top and bottom
                        ' rows: NbarsY 2 over a span of 30 gives y -5 and 5.
                        For i = 1 To PRS.PrestressSet_NbarsY
                            y = -(PRS.PrestressBar_B - Dbar / 2) / 2.0 + (PRS.PrestressBar_B - Dbar / 2) * i / (PRS.PrestressSet_NbarsY + 1)
                            x = -(PRS.PrestressBar_D - Dbar / 2) / 2.0
                            drawFillCircle(pen, Brushes.Magenta, Dbar, scale, x, y)
                            x = (PRS.PrestressBar_D - Dbar / 2) / 2.0
                            drawFillCircle(pen, Brushes.Magenta, Dbar, scale, x, y)
                        Next


                    Case 3

                        ' Strand layers are laid out like user reinforcement layers, each drawn at
                        ' its own bar size.
                        For j = 1 To PRS.PrestressStrands.Count

                            For i = 1 To PRS.PrestressStrands(j - 1).nBars

                                Dim x1 As Single = PRS.PrestressStrands(j - 1).X1 + (i - 1) / PRS.PrestressStrands(j - 1).nBars * (PRS.PrestressStrands(j - 1).X2 - PRS.PrestressStrands(j - 1).X1)
                                Dim y1 As Single = PRS.PrestressStrands(j - 1).Y1 + (i - 1) / PRS.PrestressStrands(j - 1).nBars * (PRS.PrestressStrands(j - 1).Y2 - PRS.PrestressStrands(j - 1).Y1)
                                drawFillCircle(pen, Brushes.Magenta, PRS.PrestressStrands(j - 1).R.D, scale, x1, y1)
                            Next
                        Next

                End Select

            End If

            If hasBeams Then
                For i = 1 To positionedBeams.Count
                    drawSteelBeam(positionedBeams(i - 1), Brushes.Gray, pen, scale, scale)
                Next
            End If

            ' Tb is the empty canvas space above the section in model units. The overall dimension
            ' sits three quarters of the way into it and the cover and core dimensions sit at one
            ' quarter, so the two rows do not overlap.
            Dim Tb As Object = height / 2 / scale - D / 2
            drawHorizontalDimensions(pen, -D / 2, D / 2, D / 2 + Tb * 0.75, D / 2 + Tb * 0.75, Math.Round(D, 2) & Project3D.DesignSections(0).MyInfo.UnitD, scale, scale)
            Dim sectionDepth As Object = D
            ' The hc dimensions on the right and left and the inner span D - 2hc share one row and
            ' together add up to D.
            drawHorizontalDimensions(pen, sectionDepth / 2 - hc, sectionDepth / 2, sectionDepth / 2 + Tb * 0.25, sectionDepth / 2 + Tb * 0.25, Math.Round(hc, 2) & Project3D.DesignSections(0).MyInfo.UnitD, scale, scale)
            drawHorizontalDimensions(pen, -sectionDepth / 2 + hc, -sectionDepth / 2, sectionDepth / 2 + Tb * 0.25, sectionDepth / 2 + Tb * 0.25, Math.Round(hc, 2) & Project3D.DesignSections(0).MyInfo.UnitD, scale, scale)
            drawHorizontalDimensions(pen, -sectionDepth / 2 + hc, sectionDepth / 2 - hc, sectionDepth / 2 + Tb * 0.25, sectionDepth / 2 + Tb * 0.25, Math.Round(sectionDepth - 2 * hc, 2) & Project3D.DesignSections(0).MyInfo.UnitD, scale, scale)


            ' The centroid marker is drawn only for the default bar ring, not for user-defined
            ' layers.
            If Not hasUserRebars Then
                drawCg()
            End If

        End If

    End Sub
End Class
End Namespace
