' Paints the soil beside a wall into a 2D section view as filled polygons, one for each surface
' segment and soil layer, using the boring's layer elevations and the project's soil colours.
' DrawLayers first builds a left-side ground profile. This starts from the stage's left surface
' points; when the RT wall option is on, it is extended across the wall opening with points from
' the RT wall outline, or bridged straight to the first right surface point. Every world point
' passes through the same transform, pixel = origin + (value − axis start) × direction × scale,
' and the graph's reverse flags choose the direction and axis start. A single-layer boring is
' filled straight from the surface down to the bottom elevation. A multi-layer boring has each
' segment clipped against each layer band, with Soils(0) used above the first layer top; the right
' surface is painted last unless the caller suppresses it.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D



        ''' <summary>
        ''' Fills soil polygons for one boring (MyBindex into P3.Borings) between the ground profile
        ''' and BotEL. myXo and MyYo are the pixel positions of the graph's axis start.
        ''' ShowTransparentB with TranLevel replaces each fill colour's alpha. Nothing is returned
        ''' and all output goes to g. Layers are read as MyLayers(1) to MyLayers(Nlayers), so a
        ''' boring with zero layers reaches neither painting branch and nothing is drawn.
        ''' </summary>
        Public Shared Sub DrawLayers(ByRef g As Graphics,
         ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyST As MOD_StageClass.Stage, ByRef MyW As MOD_WallTemplate.WallInstance, ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, myXo As Integer, MyYo As Integer,
           ByRef MyBindex As Integer, ByRef R As MOD_RT_WALL.RT_Wall, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef DoNotDrawRightSideB As Boolean, ByRef BotEL As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep)


            Dim BID As Integer = MyBindex
            Dim BOT As Double = BotEL
            ' One path is reused for every polygon; each fill is followed by GP.Reset so figures
            ' never carry over into the next fill.
            Dim GP As New GraphicsPath

            ' Scale factors for the world-to-pixel transform: X maps through myXo + (X − Xo) × RT
            ' × Sx and Y through MyYo + (Y − Yo) × RTY × Sy, and assigning the result to an
            ' Integer rounds it to a whole pixel.
            Dim Sx As Double = MyG.ScaleX
            Dim Sy As Double = MyG.ScaleY
            Dim a, Nlayers, RT, RTY, b As Integer
            Dim YbottomOfwall As Integer
            Dim Xo, Yo As Double

            ' SolB's colour is overwritten before every FillPath call, so its black starting
            ' colour is never painted.
            Dim SolB As New SolidBrush(Color.Black)
            Dim PEN3 As New Pen(Color.Red) With {.Width = 3.0F}
            Try

            ' Pixel values: p1 and pt3 are the segment's left and right X, p2 and p4 the surface
            ' rows at those ends, p5 and p6 the layer band's top and bottom rows, and p0 and p7
            ' the X pixels where the surface crosses the band top and bottom.
            Dim p0, p1, p2, pt3, p4, p5, p6, p7 As Integer
            ' The current segment in world units (X1, Y1 to X2, Y2), the current band (YL1 top,
            ' YL2 bottom), and the crossing positions XI and XI1.
            Dim X1, X2, Y1, Y2, XI, XI1, YL1, YL2, Wsec As Double


            ' Default width for the current wall section. The type-14 branch may replace it with
            ' the gap between the surfaces, and the flat fill under the wall uses it.
            Wsec = P3.WallSections(MyW.MyWallIndex).W
            ' With a reversed X axis, positions are measured from Xmax with direction −1. Example:
            ' with Xmin 0, Sx 10, myXo 50 and X 3.2, the pixel is 50 + 3.2 × 10 = 82. Reversed,
            ' with Xmax 20, it is 50 + (3.2 − 20) × −1 × 10 = 218.
            If MyG.ReverseX = False Then
                RT = 1
                Xo = MyG.Xmin
            Else
                RT = -1
                Xo = MyG.Xmax
            End If
            ' Y follows the same rule: the axis start moves to Ymax and the direction becomes −1
            ' when ReverseY is set.
            If MyG.ReverseY = False Then
                RTY = 1
                Yo = MyG.Ymin
            Else
                RTY = -1
                Yo = MyG.Ymax
            End If

            ' MyPT starts as the left surface points and grows with ReDim Preserve. Because it is
            ' its own array, appending never changes SurfaceL's length. b tracks MyPT's last index
            ' while the profile is built.
            b = MyST.SurfaceL.GetUpperBound(0)
            Dim MyPT(b) As ModMain.Dpoint
            For a = 0 To b
                MyPT(a) = MyST.SurfaceL(a)
            Next
            Dim CX As Boolean
            Dim EL() As Double

            ' Without the RT wall option, the profile is the left surface alone and the right
            ' surface is handled separately further down.
            If MyW.UseRT_Wall = True Then
                ' BaseWallIsActive chooses between following the outline across the opening and
                ' joining the two surfaces with a straight line.
                If MyST.BaseWallIsActive = True Then
                    'Draw right of wall
                    If R.Type <> 14 Then
                        'EquiV to reg wall

                        CX = True
                        ' The flat run is joined at the last left surface elevation only when the
                        ' outline's second and third Y values are equal and greater than the wall
                        ' X.
                        If R.y(1) = R.y(2) And R.y(2) > MyW.X Then
                            ' EL receives positions, used below as X values, where the outline
                            ' meets the elevation of the last left surface point. A False result
                            ' leaves CX False, which also skips the outline points in the next
                            ' block.
                            CX = Mod_Math.Inter_ClosedPath_MultiYatX(R.y, R.x, EL, MyPT(b).Y, False)

                            If CX = True Then

                                For a = 0 To EL.GetUpperBound(0) 'right of wall
                                    ' Only crossings left of the right surface start are kept.
                                    ' Each is placed at the elevation of the point before it, so
                                    ' the chain stays flat at the left surface level.
                                    If EL(a) < MyST.SurfaceR(0).X Then
                                        b += 1
                                        ReDim Preserve MyPT(b)

                                        MyPT(b).X = EL(a)
                                        MyPT(b).Y = MyPT(b - 1).Y
                                    End If
                                Next
                                ' The outline's third point closes the flat run.
                                b += 1
                                ReDim Preserve MyPT(b)

                                MyPT(b).X = R.x(2)
                                MyPT(b).Y = R.y(2)

                            End If
                        End If

                        ' Reached both after the flat-run join and when that join was not
                        ' attempted; a failed intersection leaves the profile without outline
                        ' points.
                        If CX = True Then
                            Dim LX, RX As Double

                            ' LX and RX bound the opening, from the last left surface point to the
                            ' first right surface point.
                            LX = MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
                            RX = MyST.SurfaceR(0).X

                            ' b is re-read because the flat-run join may have appended points.
                            b = MyPT.GetUpperBound(0)
                            For a = 0 To R.x.GetUpperBound(0)
                                ' Both sides are rounded to 3 decimals, so a point that differs
                                ' from an edge only by floating-point noise is treated as on the
                                ' edge and excluded. Example: 5.0000001 against an edge at 5.
                                If Math.Round(R.x(a), 3) > Math.Round(LX, 3) And Math.Round(R.x(a), 3) < Math.Round(RX, 3) Then
                                    b += 1
                                    ReDim Preserve MyPT(b)
                                    MyPT(b).X = R.x(a)
                                    MyPT(b).Y = R.y(a)

                                    'add adjacent as divot brush
                                    If a < R.x.GetUpperBound(0) Then
                                        ' A vertical outline step (same X as the next point,
                                        ' different Y) would give a segment with X1 = X2, which
                                        ' the layer loops skip. Moving this point 0.0001 left and
                                        ' inserting (X, next Y) turns the step into a narrow
                                        ' segment that does get filled. Example: (6, 10) followed
                                        ' by (6, 8) becomes (5.9999, 10) then (6, 8). The next
                                        ' pass appends (6, 8) again, which forms a zero-width
                                        ' segment that is skipped.
                                        If MyPT(b).X = R.x(a + 1) Then
                                            If MyPT(b).Y = R.y(a + 1) Then
                                            Else
                                                MyPT(b).X += -0.0001 'divot adj
                                                b += 1
                                                ReDim Preserve MyPT(b)
                                                MyPT(b).X = R.x(a)
                                                MyPT(b).Y = R.y(a + 1)
                                            End If
                                        End If

                                    End If

                                End If
                            Next


                            ' In this branch the profile ends on the first right surface point, so
                            ' the last MyPT segment reaches the right side.
                            b += 1
                            ReDim Preserve MyPT(b)
                            MyPT(b) = MyST.SurfaceR(0)
                        End If


                    Else
                        'non reg wall
                        CX = Mod_Math.Inter_ClosedPath_MultiYatX(R.y, R.x, EL, MyPT(b).Y, False)
                        ' With no crossing, Wsec becomes the horizontal gap between the surfaces
                        ' and the profile is not extended. Example: a left surface ending at X 10
                        ' and a right surface starting at 12.5 give a Wsec of 2.5.
                        If CX = False Then
                            Wsec = MyST.SurfaceR(0).X - MyST.SurfaceL(MyST.SurfaceL.GetUpperBound(0)).X
                        Else

                            ' With a crossing, the profile steps across at the right surface's
                            ' first elevation to the X returned by R.Return_RightSideXminBlocks.
                            b += 1
                            ReDim Preserve MyPT(b)

                            MyPT(b).X = R.Return_RightSideXminBlocks
                            MyPT(b).Y = MyST.SurfaceR(0).Y
                            ' SurfaceR(0) is appended only when its X differs from that point,
                            ' which avoids a duplicate point and a zero-width segment.
                            If MyPT(b).X <> MyST.SurfaceR(0).X Then
                                b += 1
                                ReDim Preserve MyPT(b)
                                MyPT(b) = MyST.SurfaceR(0)
                            End If
                        End If
                    End If
                Else 'no surface
                    ' With the base wall inactive, the profile runs straight from the last left
                    ' surface point to the first right surface point.
                    b += 1
                    ReDim Preserve MyPT(b)

                    MyPT(b) = MyST.SurfaceR(0)
                End If


            End If


            ' Pixel row of the bottom elevation. Every single-layer fill ends here, and so does
            ' the last band in the multi-layer path, because its YL2 is BotEL.
            YbottomOfwall = MyYo + (BOT - Yo) * RTY * Sy

            Nlayers = P3.Borings(BID).Nlayers

            ' Single-layer boring: each profile segment is filled as a four-sided shape from the
            ' surface down to the bottom in layer 1's colour, without any layer clipping.
            If Nlayers = 1 Then  'just fill surface

                ''LEFT OF WALL
                For a = 0 To b - 1
                    Nlayers = P3.Borings(BID).Nlayers
                    If Nlayers = 1 Then
                        ' The shape runs along the surface segment, down the right edge to the
                        ' bottom row, back along the bottom, and up the left edge.
                        p1 = myXo + (MyPT(a).X - Xo) * RT * Sx
                        p2 = MyYo + (MyPT(a).Y - Yo) * RTY * Sy
                        pt3 = myXo + (MyPT(a + 1).X - Xo) * RT * Sx
                        p4 = MyYo + (MyPT(a + 1).Y - Yo) * RTY * Sy
                        GP.AddLine(p1, p2, pt3, p4)
                        GP.AddLine(pt3, p4, pt3, YbottomOfwall)
                        GP.AddLine(pt3, YbottomOfwall, p1, YbottomOfwall)
                        GP.AddLine(p1, YbottomOfwall, p1, p2)

                        ' MyLayers(Nlayers) is layer 1 here. Color.FromArgb raises an
                        ' ArgumentException if TranLevel is outside 0 to 255.
                        SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Nlayers).LayerIndx).Color
                        If ShowTransparentB = True Then
                            SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                        End If
                        g.FillPath(SolB, GP)
                        GP.Reset()
                    End If
                Next
                ' Fills from the last profile point to MyW.X + Wsec, with a flat top at that
                ' point's elevation. Example: a last point at X 10 and Y 4, with MyW.X 10 and Wsec
                ' 2.5, gives a strip 2.5 wide from elevation 4 down to BotEL.
                If Nlayers = 1 Then
                    p1 = myXo + (MyPT(b).X - Xo) * RT * Sx
                    p2 = MyYo + (MyPT(b).Y - Yo) * RTY * Sy
                    pt3 = myXo + (MyW.X + Wsec - Xo) * RT * Sx
                    p4 = p2


                    GP.AddLine(p1, p2, pt3, p4)
                    GP.AddLine(pt3, p4, pt3, YbottomOfwall)
                    GP.AddLine(pt3, YbottomOfwall, p1, YbottomOfwall)
                    GP.AddLine(p1, YbottomOfwall, p1, p2)
                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Nlayers).LayerIndx).Color
                    If ShowTransparentB = True Then
                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                    End If
                    g.FillPath(SolB, GP)
                    GP.Reset()
                End If


                'RIGHT OF ROUND TOP WALL
                If DoNotDrawRightSideB = True Then
                    ' An Exit Sub inside the Try block still runs the Finally block, so the path,
                    ' brush and pen are disposed on this path too.
                    Exit Sub
                End If


                ' b is reused for the right surface, whose segments are filled the same way in
                ' layer 1's colour.
                b = MyST.SurfaceR.GetUpperBound(0)


                ' Same value as before, so both sides stop at the same bottom row.
                YbottomOfwall = MyYo + (BOT - Yo) * RTY * Sy


                For a = 0 To b - 1
                    Nlayers = P3.Borings(BID).Nlayers
                    If Nlayers = 1 Then
                        p1 = myXo + (MyST.SurfaceR(a).X - Xo) * RT * Sx
                        p2 = MyYo + (MyST.SurfaceR(a).Y - Yo) * RTY * Sy
                        pt3 = myXo + (MyST.SurfaceR(a + 1).X - Xo) * RT * Sx
                        p4 = MyYo + (MyST.SurfaceR(a + 1).Y - Yo) * RTY * Sy
                        GP.AddLine(p1, p2, pt3, p4)
                        GP.AddLine(pt3, p4, pt3, YbottomOfwall)
                        GP.AddLine(pt3, YbottomOfwall, p1, YbottomOfwall)
                        GP.AddLine(p1, YbottomOfwall, p1, p2)
                        SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Nlayers).LayerIndx).Color
                        If ShowTransparentB = True Then
                            SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                        End If
                        g.FillPath(SolB, GP)
                        GP.Reset()
                    End If
                Next

            End If  'endif nlayers=1
            GP.Reset()

            ' Multi-layer boring: each profile segment is cut against each layer band (top YL1,
            ' bottom YL2), and only the parts at or below the surface are filled.
            If Nlayers > 1 Then

                ''LEFT OF WALL
                b = MyPT.GetUpperBound(0)
                For a = 0 To b - 1

                    X1 = MyPT(a).X : X2 = MyPT(a + 1).X
                    Y1 = MyPT(a).Y : Y2 = MyPT(a + 1).Y


                    ' Segment ends converted to pixels, with the surface rows taken at each end.
                    p1 = myXo + (X1 - Xo) * RT * Sx
                    p2 = MyYo + (Y1 - Yo) * RTY * Sy
                    pt3 = myXo + (X2 - Xo) * RT * Sx
                    p4 = MyYo + (Y2 - Yo) * RTY * Sy


                    ' Only segments with X1 < X2 are filled, and vertical or backward segments are
                    ' skipped. This is why vertical outline steps were nudged while the profile
                    ' was built.
                    If X1 < X2 Then 'facing right
                        For Layer = 1 To Nlayers

                            ' YL1 is this layer's top and YL2 is the next layer's top, or BotEL
                            ' for the last layer. Both are clamped up to BotEL, so no band extends
                            ' below the bottom, and a layer lying wholly below BotEL collapses to
                            ' zero height.
                            YL1 = P3.Borings(BID).MyLayers(Layer).EL
                            YL1 = Math.Max(YL1, BOT)
                            If Layer + 1 <= Nlayers Then
                                YL2 = P3.Borings(BID).MyLayers(Layer + 1).EL
                                YL2 = Math.Max(YL2, BOT)
                            Else
                                YL2 = BOT

                            End If

                            ' Rows of the band top and bottom; every shape below is closed between
                            ' these rows and the surface.
                            p5 = MyYo + (YL1 - Yo) * RTY * Sy
                            p6 = MyYo + (YL2 - Yo) * RTY * Sy


                            ' Layer top at or below both segment ends: the whole band lies under
                            ' the surface and is filled as a rectangle across the segment width.
                            If YL1 <= Y1 And YL1 <= Y2 Then
                                'Fill entire rectangle
                                GP.AddLine(p1, p5, pt3, p5)

                                GP.AddLine(pt3, p5, pt3, p6)
                                GP.AddLine(pt3, p6, p1, p6)
                                GP.AddLine(p1, p6, p1, p5)
                                SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                If ShowTransparentB = True Then
                                    SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                End If
                                g.FillPath(SolB, GP)
                                GP.Reset()
                            End If

                            ' Rising segment (Y2 > Y1). The cases below cut the band where the
                            ' surface crosses YL1 (at XI, pixel p0) or YL2 (at XI1, pixel p7).
                            If Y2 > Y1 Then


                                ' Top crosses the segment and the bottom lies below it: the
                                ' outline follows the surface from the left end to XI, then the
                                ' layer top to the right edge. Example: a segment from (0, 10) to
                                ' (4, 14) with YL1 12 and YL2 5. A straight-line split puts XI at
                                ' 2, so the shape runs along the surface from X 0 to 2, along
                                ' elevation 12 to X 4, down to 5 and back.
                                If YL1 <= Y2 And YL1 > Y1 And YL2 < Y1 Then
                                    ' Find_VALinBetweenX is given the target elevation and both
                                    ' segment ends, and its result is used as the X where the
                                    ' surface meets that elevation.
                                    XI = Mod_Math.Find_VALinBetweenX(YL1, Y1, X1, Y2, X2)
                                    p0 = myXo + (XI - Xo) * RT * Sx


                                    GP.AddLine(p1, p2, p0, p5)
                                    GP.AddLine(p0, p5, pt3, p5)
                                    GP.AddLine(pt3, p5, pt3, p6)

                                    GP.AddLine(pt3, p6, p1, p6)
                                    GP.AddLine(p1, p6, p1, p5)

                                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                    If ShowTransparentB = True Then
                                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                    End If
                                    g.FillPath(SolB, GP)
                                    GP.Reset()
                                End If

                                ' Both band limits cross the surface: the shape is bounded by the
                                ' surface between XI1 and XI, the top out to the right edge, and
                                ' the bottom back to XI1.
                                If YL1 < Y2 And YL1 > Y1 And YL2 >= Y1 And YL2 <= Y2 Then
                                    XI = Mod_Math.Find_VALinBetweenX(YL1, Y1, X1, Y2, X2)
                                    p0 = myXo + (XI - Xo) * RT * Sx
                                    XI1 = Mod_Math.Find_VALinBetweenX(YL2, Y1, X1, Y2, X2)
                                    p7 = myXo + (XI1 - Xo) * RT * Sx
                                    GP.AddLine(p7, p6, p0, p5)
                                    GP.AddLine(p0, p5, pt3, p5)
                                    GP.AddLine(pt3, p5, pt3, p6)
                                    GP.AddLine(pt3, p6, p7, p6)
                                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                    If ShowTransparentB = True Then
                                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                    End If
                                    g.FillPath(SolB, GP)
                                    GP.Reset()


                                End If

                                ' Top above the right end and bottom crossing the surface: only
                                ' the wedge from XI1 up the surface to the right end is filled,
                                ' down to YL2.
                                If YL1 >= Y2 And YL2 >= Y1 And YL2 < Y2 Then
                                    XI1 = Mod_Math.Find_VALinBetweenX(YL2, Y1, X1, Y2, X2)
                                    p7 = myXo + (XI1 - Xo) * RT * Sx
                                    GP.AddLine(p7, p6, pt3, p4)
                                    GP.AddLine(pt3, p4, pt3, p6)

                                    GP.AddLine(pt3, p6, p7, p6)

                                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                    If ShowTransparentB = True Then
                                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                    End If
                                    g.FillPath(SolB, GP)
                                    GP.Reset()
                                End If

                                ' For the first layer, the part between the surface and YL1 to the
                                ' right of XI is filled with Soils(0), the colour for ground above
                                ' the first layer top. In the example for the first crossing case,
                                ' this is the triangle from X 2 up to (4, 14) and down to
                                ' elevation 12.
                                If Layer = 1 Then
                                    If YL1 >= Y1 And YL1 < Y2 Then

                                        XI = Mod_Math.Find_VALinBetweenX(YL1, Y1, X1, Y2, X2)
                                        p0 = myXo + (XI - Xo) * RT * Sx

                                        GP.AddLine(p0, p5, pt3, p4)
                                        GP.AddLine(pt3, p4, pt3, p5)
                                        GP.AddLine(pt3, p5, p0, p5)

                                        SolB.Color = P3.Soils(0).Color
                                        If ShowTransparentB = True Then
                                            SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                        End If
                                        g.FillPath(SolB, GP)
                                        GP.Reset()

                                    End If
                                End If

                            End If

                            ' Band top above both ends and bottom at or below both: the shape
                            ' follows the surface and is closed at YL2.
                            If YL1 > Y1 And YL1 > Y2 And YL2 <= Y2 And YL2 <= Y1 Then
                                GP.AddLine(p1, p2, pt3, p4)
                                GP.AddLine(pt3, p4, pt3, p6)
                                GP.AddLine(pt3, p6, p1, p6)
                                GP.AddLine(p1, p6, p1, p2)
                                SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                If ShowTransparentB = True Then
                                    SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                End If
                                g.FillPath(SolB, GP)
                                GP.Reset()
                            End If


                            ' Falling segment (Y2 < Y1): mirror images of the rising cases, with
                            ' the crossings still measured along the segment from its left end.
                            If Y2 < Y1 Then
                                ' Top crosses and the bottom lies below: the layer top runs from
                                ' the left edge to XI, then the surface down to the right end,
                                ' closed at YL2.
                                If YL1 <= Y1 And YL1 > Y2 And YL2 < Y2 Then
                                    XI = Mod_Math.Find_VALinBetweenX(YL1, Y1, X1, Y2, X2)
                                    p0 = myXo + (XI - Xo) * RT * Sx
                                    GP.AddLine(p1, p5, p0, p5)
                                    GP.AddLine(p0, p5, pt3, p4)
                                    GP.AddLine(pt3, p4, pt3, p6)
                                    GP.AddLine(pt3, p6, p1, p6)
                                    GP.AddLine(p1, p6, p1, p5)
                                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                    If ShowTransparentB = True Then
                                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                    End If
                                    g.FillPath(SolB, GP)
                                    GP.Reset()
                                End If

                                ' Both limits cross: the shape runs from the left edge along the
                                ' top to XI, down the surface to XI1, and back along the bottom.
                                If YL1 < Y1 And YL1 > Y2 And YL2 >= Y2 And YL2 <= Y1 Then
                                    XI = Mod_Math.Find_VALinBetweenX(YL1, Y1, X1, Y2, X2)
                                    p0 = myXo + (XI - Xo) * RT * Sx
                                    XI1 = Mod_Math.Find_VALinBetweenX(YL2, Y1, X1, Y2, X2)
                                    p7 = myXo + (XI1 - Xo) * RT * Sx

                                    GP.AddLine(p1, p5, p0, p5)
                                    GP.AddLine(p0, p5, p7, p6)
                                    GP.AddLine(p7, p6, p1, p6)
                                    GP.AddLine(p1, p6, p1, p5)

                                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                    If ShowTransparentB = True Then
                                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                    End If
                                    g.FillPath(SolB, GP)
                                    GP.Reset()
                                End If

                                ' Top at or above the left end and bottom crossing: the wedge from
                                ' the left end down the surface to XI1, closed at YL2.
                                If YL1 >= Y1 And YL2 >= Y2 And YL2 < Y1 Then
                                    XI1 = Mod_Math.Find_VALinBetweenX(YL2, Y1, X1, Y2, X2)
                                    p7 = myXo + (XI1 - Xo) * RT * Sx

                                    GP.AddLine(p1, p2, p7, p6)
                                    GP.AddLine(p7, p6, p1, p6)
                                    GP.AddLine(p1, p6, p1, p2)

                                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                    If ShowTransparentB = True Then
                                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                    End If
                                    g.FillPath(SolB, GP)
                                    GP.Reset()

                                End If

                                ' First layer on a falling segment: the ground above YL1 to the
                                ' left of XI is filled with Soils(0).
                                If Layer = 1 Then
                                    If YL1 >= Y2 And YL1 < Y1 Then

                                        XI = Mod_Math.Find_VALinBetweenX(YL1, Y1, X1, Y2, X2)
                                        p0 = myXo + (XI - Xo) * RT * Sx

                                        GP.AddLine(p1, p2, p0, p5)
                                        GP.AddLine(p0, p5, p1, p5)
                                        GP.AddLine(p1, p5, p1, p2)

                                        SolB.Color = P3.Soils(0).Color
                                        If ShowTransparentB = True Then
                                            SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                        End If
                                        g.FillPath(SolB, GP)
                                        GP.Reset()

                                    End If
                                End If

                            End If

                            ' First layer top below both ends: the whole strip between the surface
                            ' and YL1 is filled with Soils(0). The layer itself was already filled
                            ' by the rectangle case.
                            If YL1 < Y1 And YL1 < Y2 And Layer = 1 Then
                                GP.AddLine(p1, p2, pt3, p4)
                                GP.AddLine(pt3, p4, pt3, p5)
                                GP.AddLine(pt3, p5, p1, p5)
                                GP.AddLine(p1, p5, p1, p2)
                                SolB.Color = P3.Soils(0).Color
                                If ShowTransparentB = True Then
                                    SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                End If
                                g.FillPath(SolB, GP)
                                GP.Reset()
                            End If

                        Next ' Nlayers

                    End If

                Next


                'Roundtop wall
                X1 = MyW.X
                X2 = MyW.X + Wsec
                Y1 = MyW.Top
                Y2 = MyW.Top
                p1 = myXo + (X1 - Xo) * RT * Sx
                p2 = MyYo + (Y1 - Yo) * RTY * Sy
                pt3 = myXo + (X2 - Xo) * RT * Sx
                p4 = MyYo + (Y2 - Yo) * RTY * Sy


                ' As in the single-layer path, this exit still disposes the drawing objects
                ' through the Finally block.
                If DoNotDrawRightSideB = True Then
                    Exit Sub
                End If

                ''RIGHT OF ROUND TOP WALL
                b = MyST.SurfaceR.GetUpperBound(0)
                ' Right surface segments go through the same layer cases as the left profile, with
                ' the same X1 < X2 rule.
                For a = 0 To b - 1

                    X1 = MyST.SurfaceR(a).X : X2 = MyST.SurfaceR(a + 1).X
                    Y1 = MyST.SurfaceR(a).Y : Y2 = MyST.SurfaceR(a + 1).Y

                    p1 = myXo + (X1 - Xo) * RT * Sx
                    p2 = MyYo + (Y1 - Yo) * RTY * Sy
                    pt3 = myXo + (X2 - Xo) * RT * Sx
                    p4 = MyYo + (Y2 - Yo) * RTY * Sy
                    ' The first right segment's left edge is moved 3 pixels to a lower screen X,
                    ' so its fills extend past the segment start toward the wall.
                    If a = 0 Then
                        p1 = p1 - 3 'increase penetration of right side of wall
                    End If


                    If X1 < X2 Then
                        For Layer = 1 To Nlayers

                            ' Bands come from the same boring and use the same BotEL clamp, so
                            ' both sides show the same layer elevations.
                            YL1 = P3.Borings(BID).MyLayers(Layer).EL
                            YL1 = Math.Max(YL1, BOT)
                            If Layer + 1 <= Nlayers Then
                                YL2 = P3.Borings(BID).MyLayers(Layer + 1).EL
                                YL2 = Math.Max(YL2, BOT)
                            Else
                                YL2 = BOT
                            End If

                            p5 = MyYo + (YL1 - Yo) * RTY * Sy
                            p6 = MyYo + (YL2 - Yo) * RTY * Sy

                            If YL1 <= Y1 And YL1 <= Y2 Then
                                'Fill entire rectangle
                                GP.AddLine(p1, p5, pt3, p5)
                                GP.AddLine(pt3, p5, pt3, p6)
                                GP.AddLine(pt3, p6, p1, p6)
                                GP.AddLine(p1, p6, p1, p5)
                                SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                If ShowTransparentB = True Then
                                    SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                End If
                                g.FillPath(SolB, GP)
                                GP.Reset()
                            End If

                            If Y2 > Y1 Then


                                If YL1 <= Y2 And YL1 > Y1 And YL2 < Y1 Then
                                    XI = Mod_Math.Find_VALinBetweenX(YL1, Y1, X1, Y2, X2)
                                    p0 = myXo + (XI - Xo) * RT * Sx
                                    GP.AddLine(p1, p2, p0, p5)
                                    GP.AddLine(p0, p5, pt3, p5)
                                    GP.AddLine(pt3, p5, pt3, p6)
                                    GP.AddLine(pt3, p6, p1, p6)
                                    GP.AddLine(p1, p6, p1, p5)
                                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                    If ShowTransparentB = True Then
                                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                    End If
                                    g.FillPath(SolB, GP)
                                    GP.Reset()
                                End If

                                If YL1 < Y2 And YL1 > Y1 And YL2 >= Y1 And YL2 <= Y2 Then
                                    XI = Mod_Math.Find_VALinBetweenX(YL1, Y1, X1, Y2, X2)
                                    p0 = myXo + (XI - Xo) * RT * Sx
                                    XI1 = Mod_Math.Find_VALinBetweenX(YL2, Y1, X1, Y2, X2)
                                    p7 = myXo + (XI1 - Xo) * RT * Sx
                                    GP.AddLine(p7, p6, p0, p5)
                                    GP.AddLine(p0, p5, pt3, p5)
                                    GP.AddLine(pt3, p5, pt3, p6)
                                    GP.AddLine(pt3, p6, p7, p6)
                                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                    If ShowTransparentB = True Then
                                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                    End If
                                    g.FillPath(SolB, GP)
                                    GP.Reset()


                                End If

                                If YL1 >= Y2 And YL2 >= Y1 And YL2 < Y2 Then
                                    XI1 = Mod_Math.Find_VALinBetweenX(YL2, Y1, X1, Y2, X2)
                                    p7 = myXo + (XI1 - Xo) * RT * Sx
                                    GP.AddLine(p7, p6, pt3, p4)
                                    GP.AddLine(pt3, p4, pt3, p6)

                                    GP.AddLine(pt3, p6, p7, p6)

                                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                    If ShowTransparentB = True Then
                                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                    End If
                                    g.FillPath(SolB, GP)
                                    GP.Reset()
                                End If

                                If Layer = 1 Then
                                    If YL1 >= Y1 And YL1 < Y2 Then

                                        XI = Mod_Math.Find_VALinBetweenX(YL1, Y1, X1, Y2, X2)
                                        p0 = myXo + (XI - Xo) * RT * Sx

                                        GP.AddLine(p0, p5, pt3, p4)
                                        GP.AddLine(pt3, p4, pt3, p5)
                                        GP.AddLine(pt3, p5, p0, p5)

                                        SolB.Color = P3.Soils(0).Color
                                        If ShowTransparentB = True Then
                                            SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                        End If
                                        g.FillPath(SolB, GP)
                                        GP.Reset()

                                    End If
                                End If

                            End If

                            If YL1 > Y1 And YL1 > Y2 And YL2 <= Y2 And YL2 <= Y1 Then
                                GP.AddLine(p1, p2, pt3, p4)
                                GP.AddLine(pt3, p4, pt3, p6)
                                GP.AddLine(pt3, p6, p1, p6)
                                GP.AddLine(p1, p6, p1, p2)
                                SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                If ShowTransparentB = True Then
                                    SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                End If
                                g.FillPath(SolB, GP)
                                GP.Reset()
                            End If


                            If Y2 < Y1 Then
                                If YL1 <= Y1 And YL1 > Y2 And YL2 < Y2 Then
                                    XI = Mod_Math.Find_VALinBetweenX(YL1, Y1, X1, Y2, X2)
                                    p0 = myXo + (XI - Xo) * RT * Sx
                                    GP.AddLine(p1, p5, p0, p5)
                                    GP.AddLine(p0, p5, pt3, p4)
                                    GP.AddLine(pt3, p4, pt3, p6)
                                    GP.AddLine(pt3, p6, p1, p6)
                                    GP.AddLine(p1, p6, p1, p5)
                                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                    If ShowTransparentB = True Then
                                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                    End If
                                    g.FillPath(SolB, GP)
                                    GP.Reset()
                                End If

                                If YL1 < Y1 And YL1 > Y2 And YL2 >= Y2 And YL2 <= Y1 Then
                                    XI = Mod_Math.Find_VALinBetweenX(YL1, Y1, X1, Y2, X2)
                                    p0 = myXo + (XI - Xo) * RT * Sx
                                    XI1 = Mod_Math.Find_VALinBetweenX(YL2, Y1, X1, Y2, X2)
                                    p7 = myXo + (XI1 - Xo) * RT * Sx

                                    GP.AddLine(p1, p5, p0, p5)
                                    GP.AddLine(p0, p5, p7, p6)
                                    GP.AddLine(p7, p6, p1, p6)
                                    GP.AddLine(p1, p6, p1, p5)

                                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                    If ShowTransparentB = True Then
                                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                    End If
                                    g.FillPath(SolB, GP)
                                    GP.Reset()
                                End If

                                If YL1 >= Y1 And YL2 >= Y2 And YL2 < Y1 Then
                                    XI1 = Mod_Math.Find_VALinBetweenX(YL2, Y1, X1, Y2, X2)
                                    p7 = myXo + (XI1 - Xo) * RT * Sx

                                    GP.AddLine(p1, p2, p7, p6)
                                    GP.AddLine(p7, p6, p1, p6)
                                    GP.AddLine(p1, p6, p1, p2)

                                    SolB.Color = P3.Soils(P3.Borings(BID).MyLayers(Layer).LayerIndx).Color
                                    If ShowTransparentB = True Then
                                        SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                    End If
                                    g.FillPath(SolB, GP)
                                    GP.Reset()

                                End If

                                If Layer = 1 Then
                                    If YL1 >= Y2 And YL1 < Y1 Then

                                        XI = Mod_Math.Find_VALinBetweenX(YL1, Y1, X1, Y2, X2)
                                        p0 = myXo + (XI - Xo) * RT * Sx

                                        GP.AddLine(p1, p2, p0, p5)
                                        GP.AddLine(p0, p5, p1, p5)
                                        GP.AddLine(p1, p5, p1, p2)

                                        SolB.Color = P3.Soils(0).Color
                                        If ShowTransparentB = True Then
                                            SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                        End If
                                        g.FillPath(SolB, GP)
                                        GP.Reset()

                                    End If
                                End If

                            End If

                            ' Soils(0) strip above the first layer, as on the left. On the first
                            ' segment it also starts 3 pixels further left because of the shifted
                            ' p1.
                            If YL1 < Y1 And YL1 < Y2 And Layer = 1 Then
                                GP.AddLine(p1, p2, pt3, p4)
                                GP.AddLine(pt3, p4, pt3, p5)
                                GP.AddLine(pt3, p5, p1, p5)
                                GP.AddLine(p1, p5, p1, p2)
                                SolB.Color = P3.Soils(0).Color
                                If ShowTransparentB = True Then
                                    SolB.Color = Color.FromArgb(TranLevel, SolB.Color.R, SolB.Color.G, SolB.Color.B)
                                End If
                                g.FillPath(SolB, GP)
                                GP.Reset()
                            End If

                        Next ' Nlayers

                    End If

                Next


            End If  'endif Nlayers >1
            Finally
                ' The Finally block runs on normal completion, on either Exit Sub, and on
                ' exceptions, releasing the GDI+ path, brush and pen.
                GP.Dispose()
                SolB.Dispose()
                PEN3.Dispose()
            End Try




        End Sub








    End Class


End Module
End Namespace
