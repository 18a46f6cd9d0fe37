' Fills the soil layers of a 2D section onto a Graphics surface as coloured polygons, building and
' filling one GraphicsPath at a time. Model positions (X) and elevations (Y) become pixels as
' origin plus offset times a direction sign times a scale. The sign and the reference edge come
' from the graph's reverse flags. The left ground profile, extended by the first right-side point,
' and then the right profile are walked segment by segment. For each segment, every layer of one
' boring is cut between its own top and the next layer's top, both held no lower than a bottom
' elevation, and filled in its soil colour; a one-layer boring instead fills each segment straight
' down to that bottom.
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D
        ''' <summary>
        ''' Paints the layers of the boring at MyBindex down to BotEL onto g and returns nothing.
        ''' When ShowTransparentB is set, TranLevel replaces the alpha of every fill colour, and
        ''' Color.FromArgb accepts it only in the range 0 to 255. When DoNotDrawRightSideB is set,
        ''' every fill built from SurfaceR segments is skipped, but SurfaceR(0) is still read for
        ''' the left profile, so SurfaceR must hold at least one point.
        ''' </summary>
        Public Shared Sub DrawLayersInclinedWall(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, _
                                         ByRef MyST As Stage, _
                                         ByRef MyW As WallInstance, _
                                        ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, _
                                         myXo As Integer, MyYo As Integer, ByRef MyBindex As Integer, _
                                         ByRef BETArad As Double, _
                                         ByRef ShowTransparentB As Boolean, _
                                         ByRef TranLevel As Integer, _
                                         ByRef DoNotDrawRightSideB As Boolean, ByRef BotEL As Double, ByRef P3 As Project3D_Deep)

            Dim i As Integer
            ' These are working copies of the boring index and the bottom elevation; the ByRef
            ' arguments themselves are only read.
            Dim MyIndx As Integer = MyBindex
            Dim MyBot As Double = BotEL
            Dim MyPath As New Drawing2D.GraphicsPath
            ' These are pixels per model unit, applied the same way to every point converted
            ' below.
            Dim MyScaleX As Double = MyG.ScaleX
            Dim MyScaleY As Double = MyG.ScaleY
            Dim indX As Integer, indY As Integer
            Dim Xo As Double, Yo As Double
            Dim ASolidBrush As New SolidBrush(Color.Black)
            Dim MyPen As New Pen(Color.Red) : MyPen.Width = 3
            Dim x1, y1, x2, y2, yy1, yy2, ybot, xbot, xtop As Integer
            Dim MyX1, MyX2, MyY1, MyY2, BotY1, BotY2, IntersectX1, IntersectX2 As Double
            Dim MyEL, MyBot2 As Double

            ' The wall width comes from the wall section chosen by this instance's MyWallIndex. It
            ' is used only by the one-layer branch, which extends the last band from SurfaceR(0)
            ' to MyW.X plus this width.
            Dim MyWallW As Double = P3.WallSections(MyW.MyWallIndex).W

            'define the model origin
            If MyG.ReverseX Then
                ' The reverse flag picks which model edge lands on the screen origin and the sign
                ' of the offset. Example with Xmin 0, Xmax 30, myXo 50, scale 4 and point X 12.5:
                ' the normal branch gives 50+(12.5-0)*4=100, and the reversed branch gives
                ' 50+(12.5-30)*-1*4=120.
                indX = -1
                Xo = MyG.Xmax
            Else
                indX = 1
                Xo = MyG.Xmin
            End If
            ' The same choice applies for elevations. Example with Ymax 100, MyYo 20 and scale 2
            ' in the reversed case: elevation 90 maps to 20+(90-100)*-1*2=40 and elevation 80 maps
            ' to 60, so higher ground sits nearer the top of the image.
            If MyG.ReverseY Then
                indY = -1
                Yo = MyG.Ymax
            Else
                indY = 1
                Yo = MyG.Ymin
            End If

            'draw layers before the wall on left side
            'pass gradually thru the layers of the borings
            'before the wall- first surface point
            'create surface map, convert list to array
            Dim SLuBound As Integer = MyST.SurfaceL.GetUpperBound(0)
            ' The left points are copied into a local array so that one more point can be appended
            ' without resizing the stage's SurfaceL. An empty SurfaceL (upper bound -1) gives an
            ' empty array here and skips the copy loop.
            Dim MySurfX(SLuBound) As Dpoint
            Dim i2 As Integer
            For i = 0 To SLuBound
                MySurfX(i) = MyST.SurfaceL(i)
            Next
            ' Appending SurfaceR(0) makes the last left segment run from the final left point to
            ' the first right point, so the left pass also covers that stretch. Example: left
            ' points at X 0 and 10 with SurfaceR(0) at X 12 give segments 0-10 and 10-12.
            SLuBound = SLuBound + 1
            ReDim Preserve MySurfX(SLuBound)
            MySurfX(SLuBound) = MyST.SurfaceR(0)


            '**************
            'start to draw LEFT side of the wall
            'determine the depth of Bot
            ybot = MyYo + (MyBot - Yo) * indY * MyScaleY
            ' Layers are read as MyLayers(1) through MyLayers(Nlayers), so with one layer
            ' MyLayers(Nlayers) is layer 1. A count of 0 fails both this test and the later
            ' Nlayers > 1 test, so nothing at all is painted.
            Dim Nlayers As Integer = P3.Borings(MyIndx).Nlayers
            If Nlayers = 1 Then ' only works if only 1 layers is considerd here
                ' Each segment of the extended left profile becomes a four-sided figure: along the
                ' ground line, down the right edge to ybot, back along ybot, and up the left edge.
                For i = 0 To SLuBound - 1
                    Nlayers = P3.Borings(MyIndx).Nlayers
                    If Nlayers = 1 Then
                        ' Assigning the Double result to an Integer rounds to the nearest pixel,
                        ' with exact halves going to the even neighbour. For example, 12.5 becomes
                        ' 12 and 13.5 becomes 14.
                        x1 = myXo + (MySurfX(i).X - Xo) * indX * MyScaleX
                        y1 = MyYo + (MySurfX(i).Y - Yo) * indY * MyScaleY
                        x2 = myXo + (MySurfX(i + 1).X - Xo) * indX * MyScaleX
                        y2 = MyYo + (MySurfX(i + 1).Y - Yo) * indY * MyScaleY

                        MyPath.AddLine(x1, y1, x2, y2)
                        MyPath.AddLine(x2, y2, x2, ybot)
                        MyPath.AddLine(x2, ybot, x1, ybot)
                        MyPath.AddLine(x1, ybot, x1, y1)
                        ' The single layer's LayerIndx selects the entry in P3.Soils whose colour
                        ' fills the figure.
                        ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(Nlayers).LayerIndx).Color
                        If ShowTransparentB Then
                            ' Only the alpha changes; the red, green and blue values stay those of
                            ' the soil colour.
                            ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                        End If
                        g.FillPath(ASolidBrush, MyPath)
                        ' Reset empties the path so the next fill holds only its own figure.
                        ' Without it, each FillPath would repaint every earlier figure in the new
                        ' colour, and with transparency the overlaps would darken.
                        MyPath.Reset()
                    End If
                Next   'layer
                ' The extra band starts at the appended SurfaceR(0) point and runs level, at that
                ' point's elevation, to MyW.X plus the wall width, then down to ybot.
                If Nlayers = 1 Then
                    x1 = myXo + (MySurfX(SLuBound).X - Xo) * indX * MyScaleX
                    y1 = MyYo + (MySurfX(SLuBound).Y - Yo) * indY * MyScaleY
                    x2 = myXo + (MyW.X + MyWallW - Xo) * indX * MyScaleX
                    y2 = y1
                    MyPath.AddLine(x1, y1, x2, y2)
                    MyPath.AddLine(x2, y2, x2, ybot)
                    MyPath.AddLine(x2, ybot, x1, ybot)
                    MyPath.AddLine(x1, ybot, x1, y1)
                    ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(Nlayers).LayerIndx).Color
                    If ShowTransparentB Then
                        ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                    End If
                    g.FillPath(ASolidBrush, MyPath)
                    MyPath.Reset()
                End If
                '****************************
                '*********right side of the wall
                If DoNotDrawRightSideB = False Then
                    ' SLuBound is reused for the right profile, which gets no appended point. ybot
                    ' is recomputed from the same values, so it stays the same row.
                    SLuBound = MyST.SurfaceR.GetUpperBound(0)
                    ybot = MyYo + (MyBot - Yo) * indY * MyScaleY
                    ' The right profile is filled the same way: one figure per SurfaceR segment,
                    ' from the ground line straight down to ybot.
                    For i = 0 To SLuBound - 1
                        Nlayers = P3.Borings(MyIndx).Nlayers
                        If Nlayers = 1 Then
                            x1 = myXo + (MyST.SurfaceR(i).X - Xo) * indX * MyScaleX
                            y1 = MyYo + (MyST.SurfaceR(i).Y - Yo) * indY * MyScaleY
                            x2 = myXo + (MyST.SurfaceR(i + 1).X - Xo) * indX * MyScaleX
                            y2 = MyYo + (MyST.SurfaceR(i + 1).Y - Yo) * indY * MyScaleY
                            MyPath.AddLine(x1, y1, x2, y2)
                            MyPath.AddLine(x2, y2, x2, ybot)
                            MyPath.AddLine(x2, ybot, x1, ybot)
                            MyPath.AddLine(x1, ybot, x1, y1)
                            ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(Nlayers).LayerIndx).Color
                            If ShowTransparentB Then
                                ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                            End If
                            g.FillPath(ASolidBrush, MyPath)
                            MyPath.Reset()
                        End If
                    Next   'layer
                End If
            End If
            MyPath.Reset()

            '********************
            'lithology under the wall
            If Nlayers > 1 Then
                ' With several layers, each segment of the extended left profile is cut into
                ' horizontal bands, one per layer, and only the part of each band under the ground
                ' line is filled.
                Dim sluBound2 As Integer = MySurfX.GetUpperBound(0)
                For i2 = 0 To sluBound2 - 1
                    ' The model values are kept for the elevation tests; x1, y1, x2 and y2 are
                    ' their pixel forms used for drawing.
                    MyX1 = MySurfX(i2).X
                    MyX2 = MySurfX(i2 + 1).X
                    MyY1 = MySurfX(i2).Y
                    MyY2 = MySurfX(i2 + 1).Y
                    x1 = myXo + (MyX1 - Xo) * indX * MyScaleX
                    y1 = MyYo + (MyY1 - Yo) * indY * MyScaleY
                    x2 = myXo + (MyX2 - Xo) * indX * MyScaleX
                    y2 = MyYo + (MyY2 - Yo) * indY * MyScaleY

                    ' A segment whose X does not increase, such as a vertical step or a point that
                    ' moves back left, is skipped, so no band is drawn beneath it.
                    If MyX1 < MyX2 Then   'only draw left to right
                        For i = 1 To Nlayers
                            ' Layer i's band runs from its own top down to the next layer's top,
                            ' and each of these is raised to MyBot if it lies below it. Example
                            ' with MyBot -10 and layer tops 0, -5 and -12: layer 2 spans -5 to
                            ' -10, and layer 3 spans -10 to -10, a zero-height band that shows
                            ' nothing.
                            MyEL = P3.Borings(MyIndx).MyLayers(i).EL
                            MyEL = Math.Max(MyEL, MyBot) 'not deeper than Bottom of wall

                            ' The last layer has no next top, so the bottom elevation closes it.
                            If i + 1 <= Nlayers Then
                                MyBot2 = P3.Borings(MyIndx).MyLayers(i + 1).EL
                                MyBot2 = Math.Max(MyBot2, MyBot)
                            Else
                                MyBot2 = MyBot ' use bottom of wall for bottom of last layer
                            End If
                            ' These are the pixel rows of the band's top and bottom, shared by
                            ' every figure built for this layer on this segment.
                            yy1 = MyYo + (MyEL - Yo) * indY * MyScaleY
                            yy2 = MyYo + (MyBot2 - Yo) * indY * MyScaleY

                            'option 1, layer EL is above left of surface and above right of surface
                            If MyEL <= MyY1 And MyEL <= MyY2 Then
                                ' The band's top is at or below both ends of the segment, so the
                                ' ground does not cut it and a plain rectangle from x1 to x2 is
                                ' filled.
                                MyPath.AddLine(x1, yy1, x2, yy1)
                                MyPath.AddLine(x2, yy1, x2, yy2)
                                MyPath.AddLine(x2, yy2, x1, yy2)
                                MyPath.AddLine(x1, yy2, x1, yy1)
                                ' Band fills use the soil named by the layer's LayerIndx. Soils(0)
                                ' is used only for the strip between the ground and layer 1's top.
                                ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                If ShowTransparentB Then
                                    ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                End If
                                g.FillPath(ASolidBrush, MyPath)
                                MyPath.Reset()
                            End If
                            ' On a rising segment, the ground crosses the band's top or bottom
                            ' elevation between the ends. Find_VALinBetweenX receives that
                            ' elevation and the two endpoints, and its X result is converted to a
                            ' pixel column. A level segment (MyY1 = MyY2) skips this block and the
                            ' falling one, so only the three tests outside them apply to it.
                            If MyY2 > MyY1 Then 'sloping UP to the right
                                'option 3
                                If MyEL <= MyY2 And MyEL > MyY1 And MyBot2 < MyY1 Then
                                    ' This case has the top between the two ends and the bottom
                                    ' below the lower left end. The left part of the outline
                                    ' follows the ground from (x1,y1) up to the crossing xtop, and
                                    ' the rest sits level at the layer top. Example: Y1 2, Y2 6,
                                    ' top 4 and next top 1 match here, and the next test fails
                                    ' because 1 is below MyY1.
                                    IntersectX1 = Mod_Math.Find_VALinBetweenX(MyEL, MyY1, MyX1, MyY2, MyX2)
                                    xtop = myXo + (IntersectX1 - Xo) * indX * MyScaleX
                                    MyPath.AddLine(x1, y1, xtop, yy1)
                                    MyPath.AddLine(xtop, yy1, x2, yy1)
                                    MyPath.AddLine(x2, yy1, x2, yy2)
                                    MyPath.AddLine(x2, yy2, x1, yy2)
                                    MyPath.AddLine(x1, yy2, x1, yy1)

                                    ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                    If ShowTransparentB Then
                                        ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                    End If
                                    g.FillPath(ASolidBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                ' This case has both the top and the bottom crossing the rising
                                ' ground. The figure runs from the bottom crossing up the ground
                                ' to the top crossing, level to x2, and down to the band bottom.
                                If MyEL < MyY2 And MyEL > MyY1 And MyBot2 >= MyY1 And MyBot2 <= MyY2 Then
                                    IntersectX1 = Mod_Math.Find_VALinBetweenX(MyEL, MyY1, MyX1, MyY2, MyX2)
                                    xtop = myXo + (IntersectX1 - Xo) * indX * MyScaleX
                                    IntersectX2 = Mod_Math.Find_VALinBetweenX(MyBot2, MyY1, MyX1, MyY2, MyX2)
                                    xbot = myXo + (IntersectX2 - Xo) * indX * MyScaleX
                                    MyPath.AddLine(xbot, yy2, xtop, yy1)
                                    MyPath.AddLine(xtop, yy1, x2, yy1)
                                    MyPath.AddLine(x2, yy1, x2, yy2)
                                    MyPath.AddLine(x2, yy2, xbot, yy2)
                                    ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                    If ShowTransparentB Then
                                        ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                    End If
                                    g.FillPath(ASolidBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                ' This case has the top at or above the higher end and the bottom
                                ' between the ends. Only the triangle under the ground, from the
                                ' bottom crossing up to (x2,y2), is filled.
                                If MyEL >= MyY2 And MyBot2 >= (MyY1) And MyBot2 < MyY2 Then
                                    IntersectX2 = Mod_Math.Find_VALinBetweenX(MyBot2, MyY1, MyX1, MyY2, MyX2)
                                    xbot = myXo + (IntersectX2 - Xo) * indX * MyScaleX
                                    MyPath.AddLine(xbot, yy2, x2, y2)
                                    MyPath.AddLine(x2, y2, x2, yy2) ' up on right side
                                    MyPath.AddLine(x2, yy2, xbot, yy2)  'left then down
                                    ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                    If ShowTransparentB Then
                                        ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                    End If
                                    g.FillPath(ASolidBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                'Top layer
                                If i = 1 Then
                                    ' For layer 1 only, where the ground climbs above the first
                                    ' layer's top, the triangle between that top and the ground
                                    ' right of the crossing is filled with Soils(0)'s colour.
                                    If MyEL >= MyY1 And MyEL < MyY2 Then
                                        IntersectX1 = Mod_Math.Find_VALinBetweenX(MyEL, MyY1, MyX1, MyY2, MyX2)
                                        xtop = myXo + (IntersectX1 - Xo) * indX * MyScaleX

                                        MyPath.AddLine(xtop, yy1, x2, y2)
                                        MyPath.AddLine(x2, y2, x2, yy1)
                                        MyPath.AddLine(x2, yy1, xtop, yy1)

                                        ASolidBrush.Color = P3.Soils(0).Color

                                        If ShowTransparentB Then
                                            ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                        End If
                                        g.FillPath(ASolidBrush, MyPath)
                                        MyPath.Reset()
                                    End If
                                End If
                            End If
                            'option 1
                            If MyEL > MyY1 And MyEL > MyY2 And MyBot2 <= MyY2 And MyBot2 <= (MyY1) Then
                                ' This case has the band top above both ends and the bottom below
                                ' both, so the ground line itself forms the top edge. The test
                                ' sits outside the slope blocks, so it applies to rising, falling
                                ' and level segments alike.
                                MyPath.AddLine(x1, y1, x2, y2)
                                MyPath.AddLine(x2, y2, x2, yy2)
                                MyPath.AddLine(x2, yy2, x1, yy2)
                                MyPath.AddLine(x1, yy2, x1, y1)
                                ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                If ShowTransparentB Then
                                    ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                End If
                                g.FillPath(ASolidBrush, MyPath)
                                MyPath.Reset()
                            End If
                            ' On a falling segment the cases mirror the rising ones, and the
                            ' ground cuts the band from the left side of a crossing instead of the
                            ' right.
                            If MyY2 < MyY1 Then ' sloping down to right surf 

                                ' This case has the top between the ends and the bottom below the
                                ' lower right end. The outline is level at the layer top from x1
                                ' to the crossing, follows the ground down to (x2,y2), then drops
                                ' to the band bottom.
                                If MyEL <= MyY1 And MyEL > MyY2 And MyBot2 < MyY2 Then
                                    IntersectX1 = Mod_Math.Find_VALinBetweenX(MyEL, MyY1, MyX1, MyY2, MyX2)
                                    xtop = myXo + (IntersectX1 - Xo) * indX * MyScaleX
                                    MyPath.AddLine(x1, yy1, xtop, yy1)
                                    MyPath.AddLine(xtop, yy1, x2, y2)
                                    MyPath.AddLine(x2, y2, x2, yy2)
                                    MyPath.AddLine(x2, yy2, x1, yy2)
                                    MyPath.AddLine(x1, yy2, x1, yy1)

                                    ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                    If ShowTransparentB Then
                                        ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                    End If
                                    g.FillPath(ASolidBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                ' This case has both edges crossing the falling ground. The figure
                                ' is bounded by x1 on the left and the two crossings on the right.
                                If MyEL < MyY1 And MyEL > MyY2 And MyBot2 >= MyY2 And MyBot2 <= MyY1 Then
                                    IntersectX1 = Mod_Math.Find_VALinBetweenX(MyEL, MyY1, MyX1, MyY2, MyX2)
                                    xtop = myXo + (IntersectX1 - Xo) * indX * MyScaleX
                                    IntersectX2 = Mod_Math.Find_VALinBetweenX(MyBot2, MyY1, MyX1, MyY2, MyX2)
                                    xbot = myXo + (IntersectX2 - Xo) * indX * MyScaleX

                                    MyPath.AddLine(x1, yy1, xtop, yy1)
                                    MyPath.AddLine(xtop, yy1, xbot, yy2)
                                    MyPath.AddLine(xbot, yy2, x1, yy2)
                                    MyPath.AddLine(x1, yy2, x1, yy1)

                                    ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                    If ShowTransparentB Then
                                        ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                    End If
                                    g.FillPath(ASolidBrush, MyPath)
                                    MyPath.Reset()
                                End If

                                ' This case has the top at or above the left end and the bottom
                                ' between the ends. Only the triangle under the ground, from
                                ' (x1,y1) down to the bottom crossing, is filled.
                                If MyEL >= MyY1 And MyBot2 >= (MyY2) And MyBot2 < MyY1 Then
                                    IntersectX2 = Mod_Math.Find_VALinBetweenX(MyBot2, MyY1, MyX1, MyY2, MyX2)
                                    xbot = myXo + (IntersectX2 - Xo) * indX * MyScaleX
                                    MyPath.AddLine(x1, y1, xbot, yy2)
                                    MyPath.AddLine(xbot, yy2, x1, yy2)
                                    MyPath.AddLine(x1, yy2, x1, y1)

                                    ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                    If ShowTransparentB Then
                                        ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)

                                    End If
                                    g.FillPath(ASolidBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                ' This fills the Soils(0) triangle for layer 1 on the left of the
                                ' crossing, where the ground is higher than the first layer's top.
                                If i = 1 Then
                                    If MyEL >= MyY2 And MyEL < MyY1 Then
                                        IntersectX1 = Mod_Math.Find_VALinBetweenX(MyEL, MyY1, MyX1, MyY2, MyX2)
                                        xtop = myXo + (IntersectX1 - Xo) * indX * MyScaleX
                                        MyPath.AddLine(x1, y1, xtop, yy1)
                                        MyPath.AddLine(xtop, yy1, x1, yy1)
                                        MyPath.AddLine(x1, yy1, x1, y1)

                                        ASolidBrush.Color = P3.Soils(0).Color

                                        If ShowTransparentB Then
                                            ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                        End If
                                        g.FillPath(ASolidBrush, MyPath)
                                        MyPath.Reset()
                                    End If
                                End If
                            End If
                            ' When the ground is above layer 1's top at both ends, the whole strip
                            ' from the ground line down to that top takes Soils(0)'s colour. The i
                            ' = 1 test makes this strip paint once per segment rather than once
                            ' per layer.
                            If MyEL < MyY1 And MyEL < MyY2 Then
                                If i = 1 Then
                                    MyPath.AddLine(x1, y1, x2, y2)
                                    MyPath.AddLine(x2, y2, x2, yy1)
                                    MyPath.AddLine(x2, yy1, x1, yy1)
                                    MyPath.AddLine(x1, yy1, x1, y1)

                                    ASolidBrush.Color = P3.Soils(0).Color

                                    If ShowTransparentB Then
                                        ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                    End If
                                    g.FillPath(ASolidBrush, MyPath)
                                    MyPath.Reset()
                                End If

                            End If
                        Next
                    End If
                Next
                'right side of wall
                MyX1 = MyW.X
                MyX2 = MyW.X + MyWallW
                MyY1 = MyW.Top
                MyY2 = MyW.Top
                x1 = myXo + (MyX1 - Xo) * indX * MyScaleX
                y1 = MyYo + (MyY1 - Yo) * indY * MyScaleY
                x2 = myXo + (MyX2 - Xo) * indX * MyScaleX
                y2 = MyYo + (MyY2 - Yo) * indY * MyScaleY

                ' The right profile goes through the same per-segment, per-layer case tests as the
                ' left. It differs only in where the segments come from and in the first segment's
                ' left-edge nudge.
                If DoNotDrawRightSideB = False Then
                    SLuBound = MyST.SurfaceR.GetUpperBound(0)
                    For i2 = 0 To SLuBound - 1
                        MyX1 = MyST.SurfaceR(i2).X
                        MyX2 = MyST.SurfaceR(i2 + 1).X
                        MyY1 = MyST.SurfaceR(i2).Y
                        MyY2 = MyST.SurfaceR(i2 + 1).Y
                        x1 = myXo + (MyX1 - Xo) * indX * MyScaleX
                        y1 = MyYo + (MyY1 - Yo) * indY * MyScaleY
                        x2 = myXo + (MyX2 - Xo) * indX * MyScaleX
                        y2 = MyYo + (MyY2 - Yo) * indY * MyScaleY
                        ' On the first right segment, x1 moves 3 pixels left so the fill overlaps
                        ' the wall edge and leaves no unpainted seam. y1 is unchanged, so that
                        ' figure's ground edge starts 3 pixels further left on the same row.
                        If i2 = 0 Then x1 = x1 - 3  'overlap w/ wall
                        If MyX1 < MyX2 Then
                            ' The band limits are built exactly as on the left: the layer top and
                            ' the next layer's top, both held at or above MyBot, with MyBot
                            ' closing the last layer.
                            For i = 1 To Nlayers
                                MyEL = P3.Borings(MyIndx).MyLayers(i).EL
                                MyEL = Math.Max(MyEL, MyBot) 'not deeper than Bottom of wall

                                If i + 1 <= Nlayers Then
                                    MyBot2 = P3.Borings(MyIndx).MyLayers(i + 1).EL
                                    MyBot2 = Math.Max(MyBot2, MyBot)
                                Else
                                    MyBot2 = MyBot ' use bottom of wall for bottom of last layer
                                End If
                                yy1 = MyYo + (MyEL - Yo) * indY * MyScaleY
                                yy2 = MyYo + (MyBot2 - Yo) * indY * MyScaleY

                                'option 1
                                If MyEL <= MyY1 And MyEL <= MyY2 Then
                                    ' The band lies wholly below both ends of the segment, so it
                                    ' is filled as a rectangle across the segment.
                                    MyPath.AddLine(x1, yy1, x2, yy1)
                                    MyPath.AddLine(x2, yy1, x2, yy2)
                                    MyPath.AddLine(x2, yy2, x1, yy2)
                                    MyPath.AddLine(x1, yy2, x1, yy1)
                                    ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color


                                    If ShowTransparentB Then
                                        ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                    End If
                                    g.FillPath(ASolidBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                ' This is the rising-segment block, with the same inequalities as
                                ' on the left, so a layer that continues across both profiles is
                                ' cut the same way.
                                If MyY2 > MyY1 Then
                                    'option 3
                                    If MyEL <= MyY2 And MyEL > MyY1 And MyBot2 < MyY1 Then
                                        ' The top crosses the ground and the bottom lies below the
                                        ' left end, so the outline climbs the ground to xtop and
                                        ' then stays level.
                                        IntersectX1 = Mod_Math.Find_VALinBetweenX(MyEL, MyY1, MyX1, MyY2, MyX2)
                                        xtop = myXo + (IntersectX1 - Xo) * indX * MyScaleX
                                        MyPath.AddLine(x1, y1, xtop, yy1)
                                        MyPath.AddLine(xtop, yy1, x2, yy1)
                                        MyPath.AddLine(x2, yy1, x2, yy2)
                                        MyPath.AddLine(x2, yy2, x1, yy2)
                                        MyPath.AddLine(x1, yy2, x1, yy1)

                                        ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                        If ShowTransparentB Then

                                            ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                        End If
                                        g.FillPath(ASolidBrush, MyPath)
                                        MyPath.Reset()
                                    End If
                                    ' Both crossings lie on the segment, giving a four-sided
                                    ' figure between them and the right edge.
                                    If MyEL < MyY2 And MyEL > MyY1 And MyBot2 >= MyY1 And MyBot2 <= MyY2 Then
                                        IntersectX1 = Mod_Math.Find_VALinBetweenX(MyEL, MyY1, MyX1, MyY2, MyX2)
                                        xtop = myXo + (IntersectX1 - Xo) * indX * MyScaleX
                                        IntersectX2 = Mod_Math.Find_VALinBetweenX(MyBot2, MyY1, MyX1, MyY2, MyX2)
                                        xbot = myXo + (IntersectX2 - Xo) * indX * MyScaleX

                                        MyPath.AddLine(xbot, yy2, xtop, yy1)
                                        MyPath.AddLine(xtop, yy1, x2, yy1)
                                        MyPath.AddLine(x2, yy1, x2, yy2)
                                        MyPath.AddLine(x2, yy2, xbot, yy2)
                                        ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                        If ShowTransparentB Then
                                            ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                        End If
                                        g.FillPath(ASolidBrush, MyPath)
                                        MyPath.Reset()
                                    End If
                                    ' Only the bottom crosses the ground, with the top at or above
                                    ' the high right end, so a triangle up to (x2,y2) is filled.
                                    If MyEL >= MyY2 And MyBot2 >= (MyY1) And MyBot2 < MyY2 Then
                                        IntersectX2 = Mod_Math.Find_VALinBetweenX(MyBot2, MyY1, MyX1, MyY2, MyX2)
                                        xbot = myXo + (IntersectX2 - Xo) * indX * MyScaleX

                                        MyPath.AddLine(xbot, yy2, x2, y2)
                                        MyPath.AddLine(x2, y2, x2, yy2) ' up on right side 
                                        MyPath.AddLine(x2, yy2, xbot, yy2)  'left then down

                                        ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                        If ShowTransparentB Then

                                            ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                        End If
                                        g.FillPath(ASolidBrush, MyPath)
                                        MyPath.Reset()
                                    End If
                                    If i = 1 Then
                                        ' This is the Soils(0) triangle above layer 1's top, right
                                        ' of the crossing where the ground rises past it.
                                        If MyEL >= MyY1 And MyEL < MyY2 Then
                                            IntersectX1 = Mod_Math.Find_VALinBetweenX(MyEL, MyY1, MyX1, MyY2, MyX2)
                                            xtop = myXo + (IntersectX1 - Xo) * indX * MyScaleX

                                            MyPath.AddLine(xtop, yy1, x2, y2)
                                            MyPath.AddLine(x2, y2, x2, yy1)
                                            MyPath.AddLine(x2, yy1, xtop, yy1)

                                            ASolidBrush.Color = P3.Soils(0).Color

                                            If ShowTransparentB Then
                                                ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                            End If
                                            g.FillPath(ASolidBrush, MyPath)
                                            MyPath.Reset()
                                        End If
                                    End If

                                End If
                                'option 1
                                If MyEL > MyY1 And MyEL > MyY2 And MyBot2 <= MyY2 And MyBot2 <= (MyY1) Then
                                    ' The band spans the whole ground line from top to bottom,
                                    ' which holds for any slope.
                                    MyPath.AddLine(x1, y1, x2, y2)
                                    MyPath.AddLine(x2, y2, x2, yy2)
                                    MyPath.AddLine(x2, yy2, x1, yy2)
                                    MyPath.AddLine(x1, yy2, x1, y1)
                                    ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                    If ShowTransparentB Then
                                        ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)

                                    End If
                                    g.FillPath(ASolidBrush, MyPath)
                                    MyPath.Reset()
                                End If
                                'sloping down to right surf
                                If MyY2 < MyY1 Then
                                    ' This is the falling-segment block: the top crosses the
                                    ' ground and the bottom is below the lower right end.
                                    If MyEL <= MyY1 And MyEL > MyY2 And MyBot2 < MyY2 Then
                                        IntersectX1 = Mod_Math.Find_VALinBetweenX(MyEL, MyY1, MyX1, MyY2, MyX2)
                                        xtop = myXo + (IntersectX1 - Xo) * indX * MyScaleX
                                        MyPath.AddLine(x1, yy1, xtop, yy1)
                                        MyPath.AddLine(xtop, yy1, x2, y2)
                                        MyPath.AddLine(x2, y2, x2, yy2)
                                        MyPath.AddLine(x2, yy2, x1, yy2)
                                        MyPath.AddLine(x1, yy2, x1, yy1)

                                        ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                        If ShowTransparentB Then
                                            ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                        End If
                                        g.FillPath(ASolidBrush, MyPath)
                                        MyPath.Reset()
                                    End If
                                    ' Both edges cross the falling ground, so the figure is
                                    ' bounded by x1 and the two crossings.
                                    If MyEL < MyY1 And MyEL > MyY2 And MyBot2 >= MyY2 And MyBot2 <= MyY1 Then
                                        IntersectX1 = Mod_Math.Find_VALinBetweenX(MyEL, MyY1, MyX1, MyY2, MyX2)
                                        xtop = myXo + (IntersectX1 - Xo) * indX * MyScaleX
                                        IntersectX2 = Mod_Math.Find_VALinBetweenX(MyBot2, MyY1, MyX1, MyY2, MyX2)
                                        xbot = myXo + (IntersectX2 - Xo) * indX * MyScaleX
                                        MyPath.AddLine(x1, yy1, xtop, yy1)
                                        MyPath.AddLine(xtop, yy1, xbot, yy2)
                                        MyPath.AddLine(xbot, yy2, x1, yy2)
                                        MyPath.AddLine(x1, yy2, x1, yy1)

                                        ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                        If ShowTransparentB Then
                                            ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                        End If
                                        g.FillPath(ASolidBrush, MyPath)
                                        MyPath.Reset()
                                    End If

                                    ' Only the bottom crosses the ground, so the triangle from
                                    ' (x1,y1) down to that crossing is filled.
                                    If MyEL >= MyY1 And MyBot2 >= (MyY2) And MyBot2 < MyY1 Then
                                        IntersectX2 = Mod_Math.Find_VALinBetweenX(MyBot2, MyY1, MyX1, MyY2, MyX2)
                                        xbot = myXo + (IntersectX2 - Xo) * indX * MyScaleX
                                        MyPath.AddLine(x1, y1, xbot, yy2)
                                        MyPath.AddLine(xbot, yy2, x1, yy2)
                                        MyPath.AddLine(x1, yy2, x1, y1)

                                        ASolidBrush.Color = P3.Soils(P3.Borings(MyIndx).MyLayers(i).LayerIndx).Color

                                        If ShowTransparentB Then
                                            ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)

                                        End If
                                        g.FillPath(ASolidBrush, MyPath)
                                        MyPath.Reset()
                                    End If
                                    If i = 1 Then
                                        ' This is the Soils(0) triangle left of the crossing,
                                        ' where the falling ground is still above layer 1's top.
                                        If MyEL >= MyY2 And MyEL < MyY1 Then
                                            IntersectX1 = Mod_Math.Find_VALinBetweenX(MyEL, MyY1, MyX1, MyY2, MyX2)
                                            xtop = myXo + (IntersectX1 - Xo) * indX * MyScaleX
                                            MyPath.AddLine(x1, y1, xtop, yy1)
                                            MyPath.AddLine(xtop, yy1, x1, yy1)
                                            MyPath.AddLine(x1, yy1, x1, y1)

                                            ASolidBrush.Color = P3.Soils(0).Color

                                            If ShowTransparentB Then
                                                ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                            End If
                                            g.FillPath(ASolidBrush, MyPath)
                                            MyPath.Reset()
                                        End If
                                    End If
                                End If
                                If MyEL < MyY1 And MyEL < MyY2 Then
                                    If i = 1 Then
                                        ' The ground is above layer 1's top at both ends, so the
                                        ' strip between them is filled once in Soils(0)'s colour.
                                        MyPath.AddLine(x1, y1, x2, y2)
                                        MyPath.AddLine(x2, y2, x2, yy1)
                                        MyPath.AddLine(x2, yy1, x1, yy1)
                                        MyPath.AddLine(x1, yy1, x1, y1)

                                        ASolidBrush.Color = P3.Soils(0).Color

                                        If ShowTransparentB Then
                                            ASolidBrush.Color = Color.FromArgb(TranLevel, ASolidBrush.Color.R, ASolidBrush.Color.G, ASolidBrush.Color.B)
                                        End If
                                        g.FillPath(ASolidBrush, MyPath)
                                        MyPath.Reset()
                                    End If
                                End If
                            Next
                        End If

                    Next
                End If
            End If
            ' The path and brush are reused for every figure above and released once here. g
            ' belongs to the caller and is left open.
            MyPath.Dispose()
            ASolidBrush.Dispose()
            MyPen.Dispose()
        End Sub
    End Class
End Module
End Namespace
