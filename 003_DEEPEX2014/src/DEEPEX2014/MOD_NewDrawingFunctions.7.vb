' Paints the soil layers of one boring as filled polygons under a stage's ground profile, onto the
' given Graphics, in pixel space where x grows from MyG.Xmin and y grows downward from MyG.Ymax.
' The left surface points are handled first, then the span up to the wall's right edge, then the
' right surface. Each segment becomes one or more closed GraphicsPath polygons, each filled with a
' soil colour and reset before the next. A boring with exactly one layer fills each segment
' straight down to the project bottom; with more layers every segment is clipped against each
' layer band, and Soils(0) fills ground above the first layer's top. DP first gets the pixel
' rectangle of the whole plot and is then passed with the start pixel offsets to
' Generate_DetectionPathDrawCoordinates.
Imports System.Drawing.Drawing2D
Imports GMap.NET.MapProviders
Imports GMap.NET
Imports DevExpress.Utils.Drawing.Helpers
Imports System.Net.Sockets
Imports DevExpress.Utils.Extensions


Namespace DEEPEX2014
Partial Module MOD_NewDrawingFunctions

    '------------------------->  SPRITE ALGORITHIM <--------------------------


    '----------------------------------------------------------->  DrawLayers_SPRITE  <---------------------------------------------------------------------
    Public Sub DrawLayers_SPRITE(ByRef g As Graphics, ByRef MyST As Stage, ByRef MyW As WallInstance, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer, ByRef MyBindex As Integer, ByRef DP As DetectionPath, ByRef P3 As Project3D_Deep)

        Dim j As Integer
        ' L walks the boring's layers from 1 to NL, while j walks pairs of consecutive surface
        ' points.
        Dim L As Integer
        Dim NL As Integer
        Dim n As Integer 'Boring Index

        ' n selects the boring in P3.Borings whose layer count, layer tops and soil indexes drive
        ' every fill below.
        n = MyBindex
        ' Every band is clipped to this bottom elevation: layer tops below it are raised to it
        ' with Math.Max, and the single-layer fills run down to it.
        Dim bELev As Double = MyI.Bottom
        ' One path object is reused for every polygon; each fill is followed by GP.Reset so the
        ' points of one polygon never join the next.
        Dim GP As New System.Drawing.Drawing2D.GraphicsPath

        Dim SX As Double = MyG.ScaleX
        Dim SY As Double = MyG.ScaleY
        Dim bp As Integer
        Dim VAL1 As Double
        Dim VAL2 As Double

        ' A single brush is recoloured before each fill and disposed at the end, instead of
        ' creating one brush per polygon.
        Dim PB1 As New SolidBrush(Color.Black)
        Dim PN As New Pen(Color.Red)
        PN.Width = 3
        ' Antialiasing is off, so neighbouring polygons meet on hard pixel edges rather than
        ' blended ones.
        g.SmoothingMode = SmoothingMode.None

        ' DP gets its handle at the origin and its real-world anchor at the plot's top-left corner
        ' (Xmin, Ymax), the same origin the pixel transform below uses.
        DP.Handle.X = 0
        DP.Handle.Y = 0
        DP.ActualX = MyG.Xmin
        DP.ActualY = MyG.Ymax
        ' Four corners, clockwise from the top-left in pixels: (0,0), (width,0), (width,height),
        ' (0,height).
        ReDim DP.X(3)
        ReDim DP.Y(3)
        DP.X(0) = 0
        ' Width in pixels of the full x range; for example SX = 10, Xmin = 0, Xmax = 50 gives 500,
        ' and CInt rounds a .5 result to the even integer.
        DP.X(1) = CInt(SX * (MyG.Xmax - MyG.Xmin))
        DP.X(2) = DP.X(1)
        DP.X(3) = DP.X(0)
        DP.Y(0) = 0
        DP.Y(1) = 0
        ' Height in pixels of the full y range; for example SY = 10, Ymax = 10, Ymin = -30 gives
        ' 400.
        DP.Y(2) = CInt(SY * (MyG.Ymax - MyG.Ymin))
        DP.Y(3) = DP.Y(2)

        Dim px1 As Integer
        Dim pY1 As Integer
        Dim px2 As Integer
        Dim pY2 As Integer
        Dim pV1 As Integer
        Dim pW1 As Integer
        Dim pX3 As Integer
        Dim pX4 As Integer
        Dim VAR3 As Double
        Dim VAR4 As Double
        Dim VAR5 As Double
        Dim VAR6 As Double

        ' TLx, TLy, Mult = 1 and Multy = -1 form the world-to-pixel transform repeated throughout:
        ' px = (x - Xmin) * SX and py = (Ymax - y) * SY. Higher elevations therefore get smaller
        ' pixel rows, and all coordinates are relative to the plot's top-left corner. The start
        ' pixel offsets are not added in this method.
        Dim TLx As Integer = 0
        Dim TLy As Integer = 0

        Dim Mult As Integer = 1
        Dim Xmin As Double = MyG.Xmin
        Dim Multy As Integer = -1
        Dim Ymax As Double = MyG.Ymax

        Dim PEL1 As Double
        Dim PEL2 As Double

        ' Work on a copy of the left surface points, so the point appended for wall type 7 goes
        ' into MyDP's own array and MyST.SurfaceL keeps its length.
        bp = MyST.SurfaceL.GetUpperBound(0)
        Dim MyDP() As Dpoint
        ReDim MyDP(bp)
        For j = 0 To bp
            MyDP(j) = MyST.SurfaceL(j)
        Next
        ' For wall type 7, the first right-surface point is appended, so the last left segment
        ' runs across to where the right surface starts and is filled with the left-side segments.
        If MyW.WallType = 7 Then
            bp = bp + 1
            ReDim Preserve MyDP(bp)
            MyDP(bp) = MyST.SurfaceR(0)
        End If

        ' Pixel row of the bottom elevation, which is the lower edge of every single-layer fill.
        pW1 = CInt((TLy + (bELev - Ymax) * Multy * SY))
        NL = P3.Borings(n).Nlayers
        ' Exactly one layer: each segment is filled as a trapezoid from the surface straight down
        ' to the bottom row in that layer's colour. With zero layers, neither this branch nor the
        ' multi-layer branch draws anything, and only DP is updated.
        If NL = 1 Then

            ' bp is the upper bound, so j stops at bp - 1 and each pass pairs point j with j + 1;
            ' a surface with a single point fills nothing in this loop.
            For j = 0 To bp - 1   'first fill to the wall
                NL = P3.Borings(n).Nlayers
                If NL = 1 Then
                    ' Worked transform: Xmin = 0, SX = 10, x = 12.5 gives px1 = 125; Ymax = 10, SY
                    ' = 10, y = 4 gives (4 - 10) * -1 * 10 = 60.
                    px1 = CInt((TLx + (MyDP(j).X - Xmin) * Mult * SX))
                    pY1 = CInt((TLy + (MyDP(j).Y - Ymax) * Multy * SY))
                    px2 = CInt((TLx + (MyDP(j + 1).X - Xmin) * Mult * SX))
                    pY2 = CInt((TLy + (MyDP(j + 1).Y - Ymax) * Multy * SY))

                    ' The path runs along the surface, down the right edge to the bottom row, back
                    ' along the bottom and up the left edge, giving a closed trapezoid for
                    ' FillPath even when the surface slopes.
                    GP.AddLine(px1, pY1, px2, pY2)
                    GP.AddLine(px2, pY2, px2, pW1)
                    GP.AddLine(px2, pW1, px1, pW1)
                    GP.AddLine(px1, pW1, px1, pY1)
                    ' NL is 1 here, so the colour comes from the soil referenced by the boring's
                    ' first layer.
                    PB1.Color = P3.Soils(P3.Borings(n).MyLayers(NL).LayerIndx).Color
                    g.FillPath(PB1, GP)
                    GP.Reset()
                End If
            Next

            ' Fills from the last point of MyDP (SurfaceR(0) for wall type 7) rightward to the
            ' wall's right edge X + W, with a flat top at that point's height and the bottom row
            ' as its base.
            If NL = 1 Then
                px1 = CInt((TLx + (MyDP(bp).X - Xmin) * Mult * SX))
                pY1 = CInt((TLy + (MyDP(bp).Y - Ymax) * Multy * SY))
                px2 = CInt((TLx + (MyW.X + MyW.W - Xmin) * Mult * SX))
                pY2 = pY1

                GP.AddLine(px1, pY1, px2, pY2)
                GP.AddLine(px2, pY2, px2, pW1)
                GP.AddLine(px2, pW1, px1, pW1)
                GP.AddLine(px1, pW1, px1, pY1)
                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(NL).LayerIndx).Color
                g.FillPath(PB1, GP)
                GP.Reset()
            End If

            'then fill from the wall to the right
            bp = MyST.SurfaceR.GetUpperBound(0)
            ' Same bottom row as above; the right-surface segments are filled exactly like the
            ' left ones, pairing point j with j + 1.
            pW1 = CInt((TLy + (bELev - Ymax) * Multy * SY))
            For j = 0 To bp - 1
                NL = P3.Borings(n).Nlayers
                If NL = 1 Then
                    px1 = CInt((TLx + (MyST.SurfaceR(j).X - Xmin) * Mult * SX))
                    pY1 = CInt((TLy + (MyST.SurfaceR(j).Y - Ymax) * Multy * SY))
                    px2 = CInt((TLx + (MyST.SurfaceR(j + 1).X - Xmin) * Mult * SX))
                    pY2 = CInt((TLy + (MyST.SurfaceR(j + 1).Y - Ymax) * Multy * SY))

                    GP.AddLine(px1, pY1, px2, pY2)
                    GP.AddLine(px2, pY2, px2, pW1)
                    GP.AddLine(px2, pW1, px1, pW1)
                    GP.AddLine(px1, pW1, px1, pY1)
                    PB1.Color = P3.Soils(P3.Borings(n).MyLayers(NL).LayerIndx).Color
                    g.FillPath(PB1, GP)
                    GP.Reset()
                End If
            Next

        End If
        GP.Reset()  'Reset the Graphics Path


        'Now go through the Layers of Each Boring and draw the layer
        If NL > 1 Then
            ' Multi-layer case: bp is re-read from MyDP, so it includes the point appended for
            ' wall type 7.
            bp = MyDP.GetUpperBound(0)

            For j = 0 To bp - 1  'draw the pattern inside the layer between each surface point

                ' VAL1 and VAL2 are the segment's x ends, and VAR3 and VAR4 are its surface
                ' elevations at those ends; all clipping below compares layer elevations against
                ' VAR3 and VAR4.
                VAL1 = MyDP(j).X
                VAL2 = MyDP(j + 1).X
                VAR3 = MyDP(j).Y
                VAR4 = MyDP(j + 1).Y

                px1 = CInt((TLx + (VAL1 - Xmin) * Mult * SX))
                pY1 = CInt((TLy + (VAR3 - Ymax) * Multy * SY))
                px2 = CInt((TLx + (VAL2 - Xmin) * Mult * SX))
                pY2 = CInt((TLy + (VAR4 - Ymax) * Multy * SY))


                ' Only segments whose second point lies further right are drawn; vertical or
                ' backward segments (VAL1 >= VAL2) are skipped and their area stays unfilled.
                If VAL1 < VAL2 Then 'is the ground surface heading to the right

                    ' Layer L spans from its own top PEL1 down to the next layer's top PEL2, or to
                    ' the bottom for the last layer. Example with tops 0, -5, -12 and bottom -10:
                    ' layer 1 runs from 0 to -5, layer 2 from -5 to -10, and layer 3 becomes -10
                    ' to -10 with zero height.
                    For L = 1 To NL
                        PEL1 = P3.Borings(n).MyLayers(L).EL
                        ' Clamping keeps each band within the drawn depth, so a layer starting
                        ' below the bottom collapses to zero height instead of painting beneath
                        ' it.
                        PEL1 = Math.Max(PEL1, bELev)
                        If L + 1 <= NL Then
                            PEL2 = P3.Borings(n).MyLayers(L + 1).EL
                            PEL2 = Math.Max(PEL2, bELev)
                        Else
                            PEL2 = bELev
                        End If
                        ' pV1 and pW1 are the pixel rows of the band's top and bottom; pV1 <= pW1
                        ' whenever PEL1 >= PEL2.
                        pV1 = CInt((TLy + (PEL1 - Ymax) * Multy * SY))
                        pW1 = CInt((TLy + (PEL2 - Ymax) * Multy * SY))

                        ' When the layer top is at or below both surface ends, the surface does
                        ' not cut the band, and it is drawn as a full rectangle across the
                        ' segment.
                        If PEL1 <= VAR3 And PEL1 <= VAR4 Then 'Both are above, So full thickness x
                            GP.AddLine(px1, pV1, px2, pV1)
                            GP.AddLine(px2, pV1, px2, pW1)
                            GP.AddLine(px2, pW1, px1, pW1)
                            GP.AddLine(px1, pW1, px1, pV1)
                            PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                            g.FillPath(PB1, GP)
                            GP.Reset()
                        End If

                        ' This branch handles a segment whose right end is higher (VAR4 > VAR3, so
                        ' pY2 sits above pY1 on screen). The surface passes any elevation between
                        ' the two ends exactly once, and the cases below split on where the band's
                        ' top and bottom fall relative to the ends.
                        If VAR4 > VAR3 Then 'line segment heading down

                            ' Case 1: the band top lies between the two ends and the band bottom
                            ' lies below both. The fill follows the surface from the left end up
                            ' to where it reaches the band top, then runs flat to the right end.
                            ' Example: with the surface rising from -2 to 2, a layer top of 0 and
                            ' a next top of -5 land here.
                            If PEL1 <= VAR4 And PEL1 > VAR3 And PEL2 < VAR3 Then   '1
                                ' The returned x serves as the point where the surface segment
                                ' meets elevation PEL1 and is converted to pixels like any other
                                ' x.
                                VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                                pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))

                                ' Polygon order: surface left end, crossing point, right end at
                                ' the band top, right end at the band bottom, left end at the band
                                ' bottom, then up the left edge; FillPath closes it back to the
                                ' start.
                                GP.AddLine(px1, pY1, pX3, pV1)
                                GP.AddLine(pX3, pV1, px2, pV1)
                                GP.AddLine(px2, pV1, px2, pW1)
                                GP.AddLine(px2, pW1, px1, pW1)
                                GP.AddLine(px1, pW1, px1, pV1)
                                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If


                            ' Case 2: both the band top and the band bottom cross the rising
                            ' segment, so nothing of this layer lies left of the bottom crossing
                            ' pX4. The fill is the quadrilateral bounded by the two crossings and
                            ' the right edge.
                            If PEL1 < VAR4 And PEL1 > VAR3 And PEL2 >= VAR3 And PEL2 <= VAR4 Then  '2
                                VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)

                                pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))
                                VAR6 = Find_VALinBetweenX(PEL2, VAR3, VAL1, VAR4, VAL2)

                                pX4 = CInt((TLx + (VAR6 - Xmin) * Mult * SX))

                                GP.AddLine(pX4, pW1, pX3, pV1)
                                GP.AddLine(pX3, pV1, px2, pV1)
                                GP.AddLine(px2, pV1, px2, pW1)
                                GP.AddLine(px2, pW1, pX4, pW1)


                                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If

                            ' Case 3: the band top is at or above the right end and the band
                            ' bottom crosses the segment. Only the triangle between the bottom
                            ' crossing, the surface's right end and the bottom row below it is
                            ' filled.
                            If PEL1 >= VAR4 And PEL2 >= VAR3 And PEL2 < VAR4 Then   '3
                                VAR6 = Find_VALinBetweenX(PEL2, VAR3, VAL1, VAR4, VAL2)
                                pX4 = CInt((TLx + (VAR6 - Xmin) * Mult * SX))
                                GP.AddLine(pX4, pW1, px2, pY2)
                                GP.AddLine(px2, pY2, px2, pW1)
                                GP.AddLine(px2, pW1, pX4, pW1)

                                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If

                            ' For the first layer only, ground above its top, from where the
                            ' surface crosses that top to the right end, is filled with Soils(0)
                            ' instead of a layer soil. In the -2 to 2 example, this triangle is
                            ' drawn alongside case 1.
                            If L = 1 Then
                                If PEL1 >= VAR3 And PEL1 < VAR4 Then        '6
                                    VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                                    pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))


                                    GP.AddLine(pX3, pV1, px2, pY2)
                                    GP.AddLine(px2, pY2, px2, pV1)
                                    GP.AddLine(px2, pV1, pX3, pV1)
                                    PB1.Color = P3.Soils(0).Color
                                    g.FillPath(PB1, GP)
                                    GP.Reset()
                                End If
                            End If
                        End If

                        ' Case 4, for either slope: the band top is above both ends and the band
                        ' bottom is at or below both, so the whole region under the surface down
                        ' to the band bottom belongs to this layer. A flat segment (VAR3 = VAR4)
                        ' reaches only this test, the full-rectangle test and the final
                        ' first-layer test.
                        If PEL1 > VAR3 And PEL1 > VAR4 And PEL2 <= VAR4 And PEL2 <= VAR3 Then   '4
                            GP.AddLine(px1, pY1, px2, pY2)
                            GP.AddLine(px2, pY2, px2, pW1)
                            GP.AddLine(px2, pW1, px1, pW1)
                            GP.AddLine(px1, pW1, px1, pY1)

                            PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                            g.FillPath(PB1, GP)
                            GP.Reset()
                        End If

                        ' Mirror image of the rising cases for a segment whose left end is higher:
                        ' the uncut part of each band now lies toward the left end, and the
                        ' surface cuts it toward the right.
                        If VAR4 < VAR3 Then 'line segment heading up

                            ' Case 1 mirrored: the fill runs flat along the band top from the left
                            ' end to the crossing, then down the surface to the right end.
                            If PEL1 <= VAR3 And PEL1 > VAR4 And PEL2 < VAR4 Then   '1
                                VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                                pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))

                                GP.AddLine(px1, pV1, pX3, pV1)
                                GP.AddLine(pX3, pV1, px2, pY2)
                                GP.AddLine(px2, pY2, px2, pW1)
                                GP.AddLine(px2, pW1, px1, pW1)
                                GP.AddLine(px1, pW1, px1, pV1)
                                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If


                            ' Case 2 mirrored: the band lies left of the surface, bounded by the
                            ' left edge and the crossings pX3 (top) and pX4 (bottom).
                            If PEL1 < VAR3 And PEL1 > VAR4 And PEL2 >= VAR4 And PEL2 <= VAR3 Then  '2
                                VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                                pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))
                                VAR6 = Find_VALinBetweenX(PEL2, VAR3, VAL1, VAR4, VAL2)

                                pX4 = CInt((TLx + (VAR6 - Xmin) * Mult * SX))

                                GP.AddLine(px1, pV1, pX3, pV1)
                                GP.AddLine(pX3, pV1, pX4, pW1)
                                GP.AddLine(pX4, pW1, px1, pW1)
                                GP.AddLine(px1, pW1, px1, pV1)
                                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If

                            ' Case 3 mirrored: a triangle from the surface's left end down to the
                            ' bottom crossing pX4, closed along the bottom row and up the left
                            ' edge.
                            If PEL1 >= VAR3 And PEL2 >= VAR4 And PEL2 < VAR3 Then   '3
                                VAR6 = Find_VALinBetweenX(PEL2, VAR3, VAL1, VAR4, VAL2)
                                pX4 = CInt((TLx + (VAR6 - Xmin) * Mult * SX))
                                GP.AddLine(px1, pY1, pX4, pW1)
                                GP.AddLine(pX4, pW1, px1, pW1)
                                GP.AddLine(px1, pW1, px1, pY1)


                                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If

                            If L = 1 Then
                                ' For the first layer only, the triangle of ground above its top,
                                ' from the left end to where the surface descends to that top, is
                                ' filled with Soils(0).
                                If PEL1 >= VAR4 And PEL1 < VAR3 Then        '6
                                    VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                                    pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))


                                    GP.AddLine(px1, pY1, pX3, pV1)
                                    GP.AddLine(pX3, pV1, px1, pV1)
                                    GP.AddLine(px1, pV1, px1, pY1)
                                    PB1.Color = P3.Soils(0).Color
                                    g.FillPath(PB1, GP)
                                    GP.Reset()
                                End If
                            End If
                        End If

                        ' For the first layer only, when the surface lies above its top at both
                        ' ends, the strip between the surface and that top is filled with
                        ' Soils(0), in addition to the full rectangle already drawn for the layer
                        ' itself.
                        If PEL1 < VAR3 And PEL1 < VAR4 And L = 1 Then '4
                            GP.AddLine(px1, pY1, px2, pY2)
                            GP.AddLine(px2, pY2, px2, pV1)
                            GP.AddLine(px2, pV1, px1, pV1)
                            GP.AddLine(px1, pV1, px1, pY1)
                            PB1.Color = P3.Soils(0).Color
                            g.FillPath(PB1, GP)
                            GP.Reset()
                        End If
                    Next

                End If
            Next


            'Draw the wall layers now
            VAL1 = MyW.X
            ' The wall's top is treated as one flat segment from X to X + W at elevation Top and
            ' runs through the same layer tests as a surface segment.
            VAL2 = MyW.X + MyW.W
            VAR3 = MyW.Top
            ' Because VAR3 equals VAR4, neither sloped branch below can apply; only the
            ' full-rectangle test, case 4 and the first-layer strip do. Example: Top = 2 and layer
            ' tops 0 and -5 give layer 1 a full rectangle from 0 to -5, Soils(0) from 2 down to 0,
            ' and layer 2 a full rectangle down to the bottom.
            VAR4 = MyW.Top

            px1 = CInt((TLx + (VAL1 - Xmin) * Mult * SX))
            pY1 = CInt((TLy + (VAR3 - Ymax) * Multy * SY))
            px2 = CInt((TLx + (VAL2 - Xmin) * Mult * SX))
            pY2 = CInt((TLy + (VAR4 - Ymax) * Multy * SY))


            ' A wall with W <= 0 fails this test, and its span stays unfilled.
            If VAL1 < VAL2 Then 'is the ground surface heading to the right

                For L = 1 To NL
                    PEL1 = P3.Borings(n).MyLayers(L).EL
                    PEL1 = Math.Max(PEL1, bELev)
                    If L + 1 <= NL Then
                        PEL2 = P3.Borings(n).MyLayers(L + 1).EL
                        PEL2 = Math.Max(PEL2, bELev)
                    Else
                        PEL2 = bELev
                    End If
                    pV1 = CInt((TLy + (PEL1 - Ymax) * Multy * SY))
                    pW1 = CInt((TLy + (PEL2 - Ymax) * Multy * SY))

                    If PEL1 <= VAR3 And PEL1 <= VAR4 Then 'Both are above, So full thickness x
                        GP.AddLine(px1, pV1, px2, pV1)
                        GP.AddLine(px2, pV1, px2, pW1)
                        GP.AddLine(px2, pW1, px1, pW1)
                        GP.AddLine(px1, pW1, px1, pV1)
                        PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                        g.FillPath(PB1, GP)
                        GP.Reset()
                    End If
                    If VAR4 > VAR3 Then 'line segment heading down
                        If PEL1 <= VAR4 And PEL1 > VAR3 And PEL2 < VAR3 Then   '1
                            VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                            pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))

                            GP.AddLine(px1, pY1, pX3, pV1)
                            GP.AddLine(pX3, pV1, px2, pV1)
                            GP.AddLine(px2, pV1, px2, pW1)
                            GP.AddLine(px2, pW1, px1, pW1)
                            GP.AddLine(px1, pW1, px1, pV1)
                            PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                            g.FillPath(PB1, GP)
                            GP.Reset()
                        End If


                        If PEL1 < VAR4 And PEL1 > VAR3 And PEL2 >= VAR3 And PEL2 <= VAR4 Then  '2
                            VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)

                            pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))
                            VAR6 = Find_VALinBetweenX(PEL2, VAR3, VAL1, VAR4, VAL2)

                            pX4 = CInt((TLx + (VAR6 - Xmin) * Mult * SX))

                            GP.AddLine(pX4, pW1, pX3, pV1)
                            GP.AddLine(pX3, pV1, px2, pV1)
                            GP.AddLine(px2, pV1, px2, pW1)
                            GP.AddLine(px2, pW1, pX4, pW1)

                            PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                            g.FillPath(PB1, GP)
                            GP.Reset()
                        End If

                        If PEL1 >= VAR4 And PEL2 >= VAR3 And PEL2 < VAR4 Then   '3
                            VAR6 = Find_VALinBetweenX(PEL2, VAR3, VAL1, VAR4, VAL2)
                            pX4 = CInt((TLx + (VAR6 - Xmin) * Mult * SX))
                            GP.AddLine(pX4, pW1, px2, pY2)
                            GP.AddLine(px2, pY2, px2, pW1)
                            GP.AddLine(px2, pW1, pX4, pW1)

                            PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                            g.FillPath(PB1, GP)
                            GP.Reset()
                        End If


                        If L = 1 Then
                            If PEL1 >= VAR3 And PEL1 < VAR4 Then        '6
                                VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                                pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))


                                GP.AddLine(pX3, pV1, px2, pY2)
                                GP.AddLine(px2, pY2, px2, pV1)
                                GP.AddLine(px2, pV1, pX3, pV1)
                                PB1.Color = P3.Soils(0).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If
                        End If


                    End If
                    If PEL1 > VAR3 And PEL1 > VAR4 And PEL2 <= VAR4 And PEL2 <= VAR3 Then   '4
                        GP.AddLine(px1, pY1, px2, pY2)
                        GP.AddLine(px2, pY2, px2, pW1)
                        GP.AddLine(px2, pW1, px1, pW1)
                        GP.AddLine(px1, pW1, px1, pY1)

                        PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                        g.FillPath(PB1, GP)
                        GP.Reset()
                    End If
                    If VAR4 < VAR3 Then 'line segment heading up

                        If PEL1 <= VAR3 And PEL1 > VAR4 And PEL2 < VAR4 Then   '1
                            VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                            pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))

                            GP.AddLine(px1, pV1, pX3, pV1)
                            GP.AddLine(pX3, pV1, px2, pY2)
                            GP.AddLine(px2, pY2, px2, pW1)
                            GP.AddLine(px2, pW1, px1, pW1)
                            GP.AddLine(px1, pW1, px1, pV1)
                            PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                            g.FillPath(PB1, GP)
                            GP.Reset()
                        End If


                        If PEL1 < VAR3 And PEL1 > VAR4 And PEL2 >= VAR4 And PEL2 <= VAR3 Then  '2
                            VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                            pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))
                            VAR6 = Find_VALinBetweenX(PEL2, VAR3, VAL1, VAR4, VAL2)

                            pX4 = CInt((TLx + (VAR6 - Xmin) * Mult * SX))

                            GP.AddLine(px1, pV1, pX3, pV1)
                            GP.AddLine(pX3, pV1, pX4, pW1)
                            GP.AddLine(pX4, pW1, px1, pW1)
                            GP.AddLine(px1, pW1, px1, pV1)
                            PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                            g.FillPath(PB1, GP)
                            GP.Reset()
                        End If
                        If PEL1 >= VAR3 And PEL2 >= VAR4 And PEL2 < VAR3 Then   '3
                            VAR6 = Find_VALinBetweenX(PEL2, VAR3, VAL1, VAR4, VAL2)
                            pX4 = CInt((TLx + (VAR6 - Xmin) * Mult * SX))
                            GP.AddLine(px1, pY1, pX4, pW1)
                            GP.AddLine(pX4, pW1, px1, pW1)
                            GP.AddLine(px1, pW1, px1, pY1)


                            PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                            g.FillPath(PB1, GP)
                            GP.Reset()
                        End If
                        If L = 1 Then
                            If PEL1 >= VAR4 And PEL1 < VAR3 Then        '6
                                VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                                pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))


                                GP.AddLine(px1, pY1, pX3, pV1)
                                GP.AddLine(pX3, pV1, px1, pV1)
                                GP.AddLine(px1, pV1, px1, pY1)
                                PB1.Color = P3.Soils(0).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If
                        End If
                    End If


                    If PEL1 < VAR3 And PEL1 < VAR4 And L = 1 Then '4
                        GP.AddLine(px1, pY1, px2, pY2)
                        GP.AddLine(px2, pY2, px2, pV1)
                        GP.AddLine(px2, pV1, px1, pV1)
                        GP.AddLine(px1, pV1, px1, pY1)
                        PB1.Color = P3.Soils(0).Color
                        g.FillPath(PB1, GP)
                        GP.Reset()
                    End If
                Next

            End If

            'Draw the layers on the right of the wall
            bp = MyST.SurfaceR.GetUpperBound(0)

            ' Right-hand surface: consecutive points of MyST.SurfaceR go through the same layer
            ' tests, using the NL read from the boring before the single-layer check.
            For j = 0 To bp - 1

                VAL1 = MyST.SurfaceR(j).X
                VAL2 = MyST.SurfaceR(j + 1).X


                VAR3 = MyST.SurfaceR(j).Y
                VAR4 = MyST.SurfaceR(j + 1).Y

                px1 = CInt((TLx + (VAL1 - Xmin) * Mult * SX))
                pY1 = CInt((TLy + (VAR3 - Ymax) * Multy * SY))
                px2 = CInt((TLx + (VAL2 - Xmin) * Mult * SX))
                pY2 = CInt((TLy + (VAR4 - Ymax) * Multy * SY))

                ' The first right-hand segment starts 3 pixels further left, so it overlaps the
                ' neighbouring fill at the join by 3 pixels. pX3 and pX4 come from world x and are
                ' not shifted, so in the sloped cases only edges that use px1 move.
                If j = 0 Then
                    px1 = px1 - 3
                End If

                ' As on the left side, only segments running rightward are filled.
                If VAL1 < VAL2 Then 'is the ground surface heading to the right

                    For L = 1 To NL
                        PEL1 = P3.Borings(n).MyLayers(L).EL
                        PEL1 = Math.Max(PEL1, bELev)
                        If L + 1 <= NL Then
                            PEL2 = P3.Borings(n).MyLayers(L + 1).EL
                            PEL2 = Math.Max(PEL2, bELev)
                        Else
                            PEL2 = bELev
                        End If
                        pV1 = CInt((TLy + (PEL1 - Ymax) * Multy * SY))

                        pW1 = CInt((TLy + (PEL2 - Ymax) * Multy * SY))

                        ' Full rectangle for a band lying wholly below both ends; for j = 0, it
                        ' also covers the extra 3 pixels.
                        If PEL1 <= VAR3 And PEL1 <= VAR4 Then 'Both are above, So full thickness x
                            GP.AddLine(px1, pV1, px2, pV1)
                            GP.AddLine(px2, pV1, px2, pW1)
                            GP.AddLine(px2, pW1, px1, pW1)
                            GP.AddLine(px1, pW1, px1, pV1)
                            PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                            g.FillPath(PB1, GP)
                            GP.Reset()
                        End If

                        ' These tests repeat the left-surface and wall blocks line for line, so a
                        ' change to one set of cases takes effect in the others only if it is
                        ' repeated there.
                        If VAR4 > VAR3 Then 'line segment heading down

                            If PEL1 <= VAR4 And PEL1 > VAR3 And PEL2 < VAR3 Then   '1
                                VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                                pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))

                                GP.AddLine(px1, pY1, pX3, pV1)
                                GP.AddLine(pX3, pV1, px2, pV1)
                                GP.AddLine(px2, pV1, px2, pW1)
                                GP.AddLine(px2, pW1, px1, pW1)
                                GP.AddLine(px1, pW1, px1, pV1)
                                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If


                            If PEL1 < VAR4 And PEL1 > VAR3 And PEL2 >= VAR3 And PEL2 <= VAR4 Then  '2

                                VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)

                                pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))
                                VAR6 = Find_VALinBetweenX(PEL2, VAR3, VAL1, VAR4, VAL2)

                                pX4 = CInt((TLx + (VAR6 - Xmin) * Mult * SX))

                                GP.AddLine(pX4, pW1, pX3, pV1)
                                GP.AddLine(pX3, pV1, px2, pV1)
                                GP.AddLine(px2, pV1, px2, pW1)
                                GP.AddLine(px2, pW1, pX4, pW1)

                                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If
                            If PEL1 >= VAR4 And PEL2 >= VAR3 And PEL2 < VAR4 Then   '3
                                VAR6 = Find_VALinBetweenX(PEL2, VAR3, VAL1, VAR4, VAL2)
                                pX4 = CInt((TLx + (VAR6 - Xmin) * Mult * SX))
                                GP.AddLine(pX4, pW1, px2, pY2)
                                GP.AddLine(px2, pY2, px2, pW1)
                                GP.AddLine(px2, pW1, pX4, pW1)

                                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If


                            If L = 1 Then
                                If PEL1 >= VAR3 And PEL1 < VAR4 Then        '6
                                    VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                                    pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))


                                    GP.AddLine(pX3, pV1, px2, pY2)
                                    GP.AddLine(px2, pY2, px2, pV1)
                                    GP.AddLine(px2, pV1, pX3, pV1)
                                    PB1.Color = P3.Soils(0).Color
                                    g.FillPath(PB1, GP)
                                    GP.Reset()
                                End If
                            End If


                        End If
                        ' Case 4 for the right surface: the layer covers the whole region under
                        ' the segment down to its band bottom.
                        If PEL1 > VAR3 And PEL1 > VAR4 And PEL2 <= VAR4 And PEL2 <= VAR3 Then   '4
                            GP.AddLine(px1, pY1, px2, pY2)
                            GP.AddLine(px2, pY2, px2, pW1)
                            GP.AddLine(px2, pW1, px1, pW1)
                            GP.AddLine(px1, pW1, px1, pY1)

                            PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                            g.FillPath(PB1, GP)
                            GP.Reset()
                        End If
                        ' Mirrored cases for a right-surface segment whose left end is higher,
                        ' identical to the left-surface version.
                        If VAR4 < VAR3 Then 'line segment heading up

                            If PEL1 <= VAR3 And PEL1 > VAR4 And PEL2 < VAR4 Then   '1
                                VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                                pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))

                                GP.AddLine(px1, pV1, pX3, pV1)
                                GP.AddLine(pX3, pV1, px2, pY2)
                                GP.AddLine(px2, pY2, px2, pW1)
                                GP.AddLine(px2, pW1, px1, pW1)
                                GP.AddLine(px1, pW1, px1, pV1)
                                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If


                            If PEL1 < VAR3 And PEL1 > VAR4 And PEL2 >= VAR4 And PEL2 <= VAR3 Then  '2
                                VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                                pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))
                                VAR6 = Find_VALinBetweenX(PEL2, VAR3, VAL1, VAR4, VAL2)

                                pX4 = CInt((TLx + (VAR6 - Xmin) * Mult * SX))

                                GP.AddLine(px1, pV1, pX3, pV1)
                                GP.AddLine(pX3, pV1, pX4, pW1)
                                GP.AddLine(pX4, pW1, px1, pW1)
                                GP.AddLine(px1, pW1, px1, pV1)
                                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If


                            If PEL1 >= VAR3 And PEL2 >= VAR4 And PEL2 < VAR3 Then   '3
                                VAR6 = Find_VALinBetweenX(PEL2, VAR3, VAL1, VAR4, VAL2)
                                pX4 = CInt((TLx + (VAR6 - Xmin) * Mult * SX))
                                GP.AddLine(px1, pY1, pX4, pW1)
                                GP.AddLine(pX4, pW1, px1, pW1)
                                GP.AddLine(px1, pW1, px1, pY1)


                                PB1.Color = P3.Soils(P3.Borings(n).MyLayers(L).LayerIndx).Color
                                g.FillPath(PB1, GP)
                                GP.Reset()
                            End If
                            If L = 1 Then
                                If PEL1 >= VAR4 And PEL1 < VAR3 Then        '6
                                    VAR5 = Find_VALinBetweenX(PEL1, VAR3, VAL1, VAR4, VAL2)
                                    pX3 = CInt((TLx + (VAR5 - Xmin) * Mult * SX))


                                    GP.AddLine(px1, pY1, pX3, pV1)
                                    GP.AddLine(pX3, pV1, px1, pV1)
                                    GP.AddLine(px1, pV1, px1, pY1)
                                    PB1.Color = P3.Soils(0).Color
                                    g.FillPath(PB1, GP)
                                    GP.Reset()
                                End If
                            End If

                        End If

                        ' Soils(0) strip above the first layer's top when both right-surface ends
                        ' lie above it.
                        If PEL1 < VAR3 And PEL1 < VAR4 And L = 1 Then '4
                            GP.AddLine(px1, pY1, px2, pY2)
                            GP.AddLine(px2, pY2, px2, pV1)
                            GP.AddLine(px2, pV1, px1, pV1)
                            GP.AddLine(px1, pV1, px1, pY1)
                            PB1.Color = P3.Soils(0).Color
                            g.FillPath(PB1, GP)
                            GP.Reset()
                        End If
                    Next

                End If
            Next
        End If

        ' Runs after all fills for any layer count, including zero, passing DP's pixel rectangle
        ' from the start together with the start pixel offsets.
        Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)

        ' The path, brush and pen created in this method are disposed here; g is not disposed.
        GP.Dispose()
        PB1.Dispose()
        PN.Dispose()

    End Sub

End Module
End Namespace
