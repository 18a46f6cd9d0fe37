' Renders retaining-wall details onto a GDI+ Graphics surface: infill zone bands with soil colour
' and water level, drainage galleries with their drain lines, reinforcing bars, wall line points
' and vertex letters, and lateral-stress diagrams along wall edges. Every routine maps model
' coordinates to pixels as x_px = Xo + (x - MyG.Xmin) * MyG.ScaleX and y_px = Yo + (MyG.Ymax - y)
' * MyG.ScaleY, so elevation grows upward while screen y grows downward. The routines keep no
' state of their own; they read the RT_Wall geometry, the GraphSetting scales and, where passed,
' design-section staging data, and draw at once. Several wrap their work in Try blocks whose Catch
' does nothing, so a failing zone or line ends that part of the drawing and the caller continues.
Imports System.Drawing
Imports Clipper2Lib
Imports Elegant.Ui
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.Shapes.Geometry2D
Imports GMap.NET
Imports System.Windows.Forms

Namespace DEEPEX2014
Partial Module MOD_RT_WALL

#Region "Draw Wall"
    ''' <summary>
    ''' Cuts each infill zone at the mid-height y0 of the view. The zone polygon is shifted by Xwall
    ''' and crossed with the horizontal at y0, and each pair of crossings becomes one band. The band
    ''' spans from the zone's top end down to its fill bottom. It is blanked white, filled in the
    ''' soil colour from the fill top down, outlined, and given a water line when DS is supplied.
    ''' yMIN and yMAX only set y0 here.
    ''' </summary>
    Public Sub Draw_RetainingWallInfillZones(ByRef g As Graphics, ByRef MyG As GraphSetting, _
                                             Xo As Double, Yo As Double, _
                                             R As RT_Wall, _
                                             ByRef OptionShowDim As Boolean, ByRef yMIN As Double, ByRef yMAX As Double, _
                                             ByRef MyN As Integer, ByRef Xwall As Double, ByRef Soils As List(Of MODsoils.Soil), _
                                            Optional DS As DesignSection = Nothing, Optional Windex As Integer = 0)

        ' Example: yMIN = -20 and yMAX = 4 give y0 = -8.
        Dim y0 As Double = (yMAX + yMIN) * 0.5
        Dim yBase As Double = R.y(0)
        Dim yMaxx As Double = Array_FindMax(R.y)
        Dim x0 As Double = Xwall

        ' With a cap, the top used for the zones drops by the cap height, so EndToFromTop is
        ' measured from below the cap.
        If R.UseCap Then
            yMaxx = yMaxx - R.h1_cap
        End If

        Dim yWater As Double
        ' The lower of the two staged water elevations is used. Without DS, yWater stays 0, but it
        ' is never read because the water drawing also needs DS.
        If DS IsNot Nothing Then
            yWater = Math.Min(DS.Staging(Windex).S(MyN).Water.Z, DS.Staging(Windex).S(MyN).Water.Zexc)
        End If

        For Each e As InfillZone In R.InfillZones
            ' Each zone has its own Try, so an exception abandons only the rest of that zone.
            Try
                ' The polygon is closed by repeating point 0 at index k + 1, so x and y hold Count
                ' + 1 entries.
                Dim k As Integer = e.pts.Count - 1
                Dim x(k + 1) As Double
                Dim y(k + 1) As Double
                For i = 0 To k
                    x(i) = e.pts(i).X + x0
                    y(i) = e.pts(i).Y
                Next
                x(k + 1) = e.pts(0).X + x0
                y(k + 1) = e.pts(0).Y

                Dim xR() As Double
                ' The arrays are passed y-first, and xR is then read pairwise as the left and
                ' right x edges of each span at elevation y0. When the call returns False the zone
                ' is not drawn.
                If Inter_ClosedPath_MultiYatX(y, x, xR, y0, True) Then
                    Dim i As Integer
                    ' Equal first two crossings are collapsed so the pairing stays aligned; only
                    ' the first pair is checked. If an odd count remains, xR(i + 1) goes out of
                    ' range and the Catch ends the zone.
                    If xR(0) = xR(1) Then
                        i = 0
                        Array_RemoveItem(xR, i)

                    End If
                    Dim yEndf As Double = e.ReturnFillTopElevation(yMaxx, yBase)
                    Dim yEndb As Double = e.ReturnFillBotomElevation(yBase)
                    ' Top end of the band, measured down from the (cap-reduced) wall top.
                    Dim yEndTo As Double = yMaxx - e.EndToFromTop

                    ' One brush per zone, released by Using after all its spans are drawn.
                    Using colData As New SolidBrush(Soils(e.MATindex).Color)


                    Dim ZKKA_Fr As Rectangle = Nothing
                    Dim ZKKA_End As Rectangle = Nothing

                    For i = 0 To xR.GetUpperBound(0) Step 2
                        ' Example: Xo = 50, Xmin = -10, ScaleX = 4 and xR(i) = 2 give 50 + 12 * 4
                        ' = 98 px.
                        Dim xSF As Integer = CInt(Xo + (xR(i) - MyG.Xmin) * MyG.ScaleX)
                        Dim xFIN As Integer = CInt(Xo + (xR(i + 1) - MyG.Xmin) * MyG.ScaleX)
                        ' Example: Yo = 20, Ymax = 5, yEndTo = 3 and ScaleY = 4 give 20 + 2 * 4 =
                        ' 28 px.
                        Dim yTo As Integer = CInt(Yo + (MyG.Ymax - yEndTo) * MyG.ScaleY)
                        Dim yF As Integer = CInt(Yo + (MyG.Ymax - yEndb) * MyG.ScaleY)

                        ' Crossings can come right-to-left; swapping keeps the rectangle width
                        ' non-negative.
                        If xSF > xFIN Then
                            SwapValues(xSF, xFIN)
                        End If

                        ZKKA_Fr.X = xSF
                        ZKKA_Fr.Width = xFIN - xSF
                        ZKKA_Fr.Y = yTo
                        ' Abs keeps the height positive even if the bottom elevation lies above
                        ' the top end.
                        ZKKA_Fr.Height = Math.Abs(yF - yTo)

                        ' The white fill covers whatever was drawn beneath before the soil colour
                        ' goes on.
                        g.FillRectangle(Brushes.White, ZKKA_Fr)

                        ' Soil colour is applied only when the fill top lies within the band's
                        ' vertical range; otherwise the span stays white.
                        If yEndf <= yEndTo And yEndf >= yEndb Then
                            yTo = CInt(Yo + (MyG.Ymax - yEndf) * MyG.ScaleY)
                            ZKKA_End.X = xSF
                            ZKKA_End.Width = ZKKA_Fr.Width
                            ZKKA_End.Y = yTo
                            ZKKA_End.Height = Math.Abs(yF - yTo)

                            g.FillRectangle(colData, ZKKA_End)
                        End If

                        ' The outline is drawn last so neither fill hides it.
                        g.DrawRectangle(Pens.Black, ZKKA_Fr)


                        'Draw water'
                        If DS IsNot Nothing Then
                            ' With a custom surface, the water level is re-evaluated at the span's
                            ' mid x. The new value stays in yWater for later spans and zones.
                            If DS.Staging(Windex).S(MyN).Water.UseCustomSurface = True Then
                                yWater = DEEPEX2014.MODwater.Y_water(MyN, DS.Staging(Windex).S(MyN).Water, ((xR(i) + xR(i + 1)) * 0.5), DS.Staging(Windex).MyWall.X)
                            End If

                            ' The band top is inclusive and its bottom exclusive, so water exactly
                            ' at yEndb draws nothing.
                            If yWater <= yEndTo And yWater > yEndb Then
                                Dim yWN As Integer = CInt(Yo + (MyG.Ymax - yWater) * MyG.ScaleY)

                                g.DrawLine(Pens.Blue, xSF, yWN, xFIN, yWN)
                                ' The water mark sits at the pixel midpoint of the span.
                                Dim i_avg As Integer = CInt((xSF + xFIN) * 0.5)
                                DEEPEX2014.MODwater.DrawWaterMark(g, i_avg, yWN, True, ShowTransparentLevel)

                            End If
                        End If

                    Next
                    End Using
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    ''' <summary>
    ''' Draws each drainage gallery as a white circle. Its centre is offset by xWALL horizontally
    ''' and by the base elevation R.y(0) vertically. White lines run from the centre to the wall
    ''' limit above each of the gallery's xBase positions.
    ''' </summary>
    Public Sub Draw_RetainingDrainageGalleries(ByRef g As Graphics, ByRef MyG As GraphSetting, Xo As Integer, Yo As Integer, _
                                               R As RT_Wall, xWALL As Double)

        For Each e As DrainageGallery In R.Galleries
            ' Diameter in pixels per axis. Example: r = 0.5 and ScaleX = 20 give 20 px.
            Dim mysx As Integer = CInt(MyG.ScaleX * e.r * 2)
            Dim mysy As Integer = CInt(MyG.ScaleY * e.r * 2)
            Dim xP As Integer = CInt((xWALL + e.x - MyG.Xmin) * MyG.ScaleX + Xo)
            ' e.y is taken relative to the wall base R.y(0), not as an absolute elevation.
            Dim yP As Integer = CInt((MyG.Ymax - (R.y(0) + e.y)) * MyG.ScaleY + Yo)
            Dim ZKKA As Rectangle = New Rectangle
            ' Shifts the bounding box so the circle is centred on (xP, yP). Example: xP = 100 and
            ' mysx = 20 give X = 90.
            ZKKA.X = CInt(xP - mysx / 2)
            ZKKA.Y = CInt(yP - mysy / 2)
            ZKKA.Width = mysx
            ZKKA.Height = mysy
            g.FillEllipse(Brushes.White, ZKKA)

            'Draw drains'
            Dim drainPEN As New Pen(Color.White)
            drainPEN.Width = 2
            Dim xx, yy As Double
            For Each kk In e.xBase
                Dim xdr As Double = xWALL + kk
                ' Only positions where the limit search returns True get a drain. The second out
                ' value, xx, is used as the elevation of the drain's far end.
                If Find_RT_Ylimits_AtX(R, xdr, yy, xx) = True Then
                    Dim xFAR As Integer = CInt(Xo + (xdr - MyG.Xmin) * MyG.ScaleX)
                    Dim yFAR As Integer = CInt(Yo + (MyG.Ymax - xx) * MyG.ScaleY)

                    g.DrawLine(drainPEN, xP, yP, xFAR, yFAR)
                End If
            Next
            drainPEN.Dispose()
        Next


    End Sub

#End Region

#Region "Draw_Lateral_Pressures"
    ''' <summary>
    ''' Draws one reinforcing bar parallel to the segment (X1, Y1)-(X2, Y2). The bar is offset by
    ''' Coff and extended by Ext1 before the start and Ext2 past the end. Its pen width is the bar
    ''' diameter RB.D in pixels, and bars thinner than half a pixel are skipped.
    ''' </summary>
    Public Sub Draw_Reinforcement(ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef RB As Rebar, _
                                   ByRef X1 As Double, ByRef X2 As Double, ByRef Y1 As Double, ByRef Y2 As Double, _
                                   Coff As Double, _
                                   Ext1 As Double, Ext2 As Double, Xo As Integer, Yo As Integer, ByRef MyU As Integer, _
                                   ByRef MyI As ProjectInformation)

        Dim myPen As New Pen(Color.Black)
        Dim i As Integer
        Dim xx, yy As Integer

        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY

        Dim ConvF, Drawf As Double
        ' SI divides lengths by 12. Any unit code at or above US uses the project's ConvLD
        ' instead.
        Select Case MyU
            Case UnitSystem.SI
                ConvF = 12
            Case Is >= UnitSystem.US
                ConvF = MyI.ConvLD
        End Select
        ' Coff, Ext1 and Ext2 are ByVal, so converting them here does not affect the caller.
        Coff = Coff * 1 / ConvF
        Ext1 = Ext1 * 1 / ConvF
        Ext2 = Ext2 * 1 / ConvF

        ' Example: ScaleY = 24, ConvF = 12 and RB.D = 0.5 give Drawf = 1.0 px, which is drawn with
        ' pen width 1.
        Drawf = MyG.ScaleY / (ConvF)
        Dim a, b, c, d As Double
        Dim xPoint(), yPoint() As Double
        Dim xp(), yp() As Integer
        Dim di As Double

        Drawf = Drawf * RB.D
        If Drawf < 0.5 Then Exit Sub

        myPen.Width = CSng(Math.Max(1, Drawf))

        c = X2 - X1
        d = Y2 - Y1
        di = Math.Sqrt(d ^ 2 + c ^ 2)

        ' The bar is laid out horizontally from X1 at Y1 - Coff, then rotated. Example: X1 = 0, Y1
        ' = 0, X2 = 3, Y2 = 4 give di = 5. With Ext1 = 0.1 and Ext2 = 0.2, x runs from -0.1 to 5.2
        ' before rotation.
        ReDim xPoint(1), yPoint(1)
        xPoint(0) = X1 - Ext1 : yPoint(0) = Y1 - Coff
        xPoint(1) = X1 + di + Ext2 : yPoint(1) = Y1 - Coff
        ' The rotation is about (X1, Y1), using the angle FindAnglefromX returns for the segment.
        ' A zero angle skips it.
        Dim ALPHA As Double = FindAnglefromX(X2, Y2, X1, Y1)
        If ALPHA <> 0 Then
            Rotate_CoordinatesMult(xPoint, yPoint, X1, Y1, ALPHA)

        End If

        xx = xPoint.GetUpperBound(0)
        ReDim xp(xx), yp(xx)


        For i = 0 To xPoint.GetUpperBound(0)
            xp(i) = CInt(Xo + ScaleX * (xPoint(i) - MyG.Xmin))
            yp(i) = CInt(Yo + ScaleY * (MyG.Ymax - yPoint(i)))
        Next
        ' Joins consecutive points. With the two points built above this draws a single segment.
        For i = 1 To xPoint.GetUpperBound(0)
            g.DrawLine(myPen, xp(i - 1), yp(i - 1), xp(i), yp(i))
        Next

    End Sub
    ''' <summary>
    ''' Marks a bar section at each point of R1 through Draw_Rebar. The size factor is ScaleX
    ''' divided by 12 for SI or by 100 for US. Any exception, for instance when R1.X is Nothing,
    ''' silently ends the drawing.
    ''' </summary>
    Public Sub Draw_ReinforcementNormal(ByRef g As Graphics, ByRef R1 As RT_ShrinkageRline, _
                                   ByRef MyG As GraphSetting, ByRef R As Rebar, _
                                    ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyU As Integer)

        Dim myPen As New Pen(Color.Black)
        Dim i As Integer
        Dim xx, yy As Integer

        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY

        Dim d As Integer = CInt(R.D)
        Dim ConvF, Drawf As Double
        Select Case MyU
            Case UnitSystem.SI
                ConvF = 12
            Case UnitSystem.US
                ConvF = 100
        End Select
        Drawf = ScaleX / ConvF
        Try
            For i = 0 To R1.X.GetUpperBound(0)
                xx = CInt(Xo + (R1.X(i) - MyG.Xmin) * ScaleX)
                yy = CInt(Yo + (MyG.Ymax - R1.Y(i)) * ScaleY)
                Draw_Rebar(g, R, xx, yy, Drawf, Color.Black)
            Next
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Draws an RT_Line as a polyline, chaining each segment from the previous end point. Nothing
    ''' is drawn unless both point arrays exist and share the same upper bound.
    ''' </summary>
    Public Sub DrawRTline(ByRef g As Graphics, ByRef RL As RT_Line, ByRef MyG As GraphSetting, _
                     Xo As Double, _
                     Yo As Double, ByRef MyPEN As Pen)

        If RL.xp Is Nothing Then Exit Sub
        If RL.yp Is Nothing Then Exit Sub

        Dim xx As Integer = RL.xp.GetUpperBound(0)
        If RL.yp.GetUpperBound(0) <> xx Then Exit Sub
        Dim xo1 As Integer
        Dim yo1 As Integer
        Dim xo2 As Integer
        Dim yo2 As Integer

        xo1 = CInt(Xo + (RL.xp(0) - MyG.Xmin) * MyG.ScaleX)
        yo1 = CInt(Yo + (MyG.Ymax - RL.yp(0)) * MyG.ScaleY)

        ' The loop ends at RL.np, not at the array bound. Example: np = 3 draws three segments
        ' through points 0 to 3. np must not exceed the arrays' upper bound.
        For i = 1 To RL.np
            yo2 = CInt(Yo + (MyG.Ymax - RL.yp(i)) * MyG.ScaleY)
            xo2 = CInt(Xo + (RL.xp(i) - MyG.Xmin) * MyG.ScaleX)
            g.DrawLine(MyPEN, xo1, yo1, xo2, yo2)
            xo1 = xo2 : yo1 = yo2
        Next

    End Sub
    ''' <summary>
    ''' ShowType 0 draws both point marks and vertex letters, 1 only the marks, 2 only the letters.
    ''' Nothing is drawn unless MyG.ReverseY is True.
    ''' </summary>
    Public Sub Draw_RT_WallPoints(ByRef g As Graphics, ByRef R As RT_Wall, ByRef MyG As GraphSetting, _
                           Xo As Double, Yo As Double, ShowType As Integer)

        Dim i, j, nXSF, nYSF, nwall As Integer
        Dim ZKKA As New Pen(Color.Black)
        ZKKA.Width = 1

        Dim xx, yy As Integer
        Dim stringFont As New Font("Arial", 8, FontStyle.Regular)
        Dim MyBrush, txBrush As New SolidBrush(Color.Black)
        Dim mystr As String
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        If MyG.ReverseY = False Then Exit Sub

        nwall = R.RL.GetUpperBound(0)
        For i = 0 To nwall
            nXSF = R.RL(i).np
            If ShowType = 0 Or ShowType = 1 Then
                For j = 0 To nXSF
                    xx = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX)
                    yy = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * ScaleY)
                    DrawSimpleMark(g, xx, yy, 1, False, 5)
                Next
            End If
        Next
        If ShowType = 0 Or ShowType = 2 Then
            Dim xp, yp, xaxo, yaxo, ii1, jj1, edgeNum As Integer
            nXSF = R.x.GetUpperBound(0)
            edgeNum = R.RL.GetUpperBound(0)

            MyBrush.Color = Color.Red
            ' The last entry of R.x gets no letter. Chr(65 + i) labels vertex 0 as "A", 1 as "B",
            ' and so on.
            For i = 0 To nXSF - 1
                xp = CInt(Xo + (R.x(i) - MyG.Xmin) * ScaleX)
                yp = CInt(Yo + (MyG.Ymax - R.y(i)) * ScaleY)
                mystr = Chr(65 + i)
                ' jj1 is the neighbouring edge whose angle is averaged with edge i. At the first
                ' vertex it wraps to the last edge.
                jj1 = i - 1
                If i = 0 Then jj1 = edgeNum
                If i = nXSF - 1 Then jj1 = 0
                ' The letter is nudged 5 px along x and 10 px upward along the mean edge angle.
                ' Example: angles 0 and pi/2 average to pi/4, giving CInt(xp + 3.54) = xp + 4 and
                ' CInt(yp - 7.07) = yp - 7.
                xaxo = CInt(xp + 5 * Math.Cos((R.RL(i).an(0) + R.RL(jj1).an(0)) * 0.5))
                yaxo = CInt(yp - 10 * Math.Sin((R.RL(i).an(0) + R.RL(jj1).an(0)) * 0.5))
                g.DrawString(mystr, stringFont, MyBrush, xaxo, yaxo)
            Next
        End If

    End Sub
    ''' <summary>
    ''' Draws the stress diagram for each wall line. Tails sit left or right of the edge points by
    ''' |stress| * SCLDraw, on the side set by xDir. The tails are joined into a stepped outline,
    ''' with a labelled arrow at the start, after every LABMULT drawn points, and at the last point.
    ''' All GDI objects are disposed on both exit paths.
    ''' </summary>
    Public Sub Draw_LateralStresses_RT_Wall(ByRef g As Graphics, MyN As Integer, ByRef MyWW As WallResults, ByRef R As RT_Wall, _
                                           MyG As GraphSetting, SCLDraw As Double, Xo As Double, Yo As Double, ByRef Winst As WallInstance)

        Dim i, j, nXSF, nYSF, nwall As Integer
        Dim ZKKA As New Pen(Color.Black)
        ZKKA.Width = 1

        Dim xx0, yy0, xx1, yy1, ix1, iy1, jx1 As Integer
        Dim stringFont As New Font("Arial", 8, FontStyle.Regular)
        Dim MyBrush, txBrush As New SolidBrush(Color.Black)
        Dim mystr As String
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim cc, NUM As Integer
        Dim LABMULT As Integer = 10

        ' The early exit must dispose the font, pen and brushes itself, because the disposal at
        ' the end is skipped.
        If MyG.ReverseY = False Then
            stringFont.Dispose() : ZKKA.Dispose() : MyBrush.Dispose() : txBrush.Dispose()
            Exit Sub
        End If

        iy1 = CInt(Yo + (MyG.Ymax - Winst.Top) * ScaleY)
        ix1 = CInt(Xo + (MyWW.RES.x - MyG.Xmin) * ScaleX)
        jx1 = CInt(Yo + (MyG.Ymax - Winst.L) * ScaleY)
        ' An exception stops the remaining lines, but disposal after End Try still runs.
        Try
            xx1 = ix1
            yy1 = iy1
            nwall = R.RL.GetUpperBound(0)
            For i = 0 To nwall
                ' The sign of xDir(0) picks the branch; a line whose first direction is 0 draws
                ' nothing.
                If R.RL(i).xDir Is Nothing Then Continue For
                If R.RL(i).xDir(0) > 0 Then

                    j = 0 : yy1 = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * ScaleY)
                    ' The first tail sits at |sxi|, the value the arrow is labelled with. Example:
                    ' sxi = 25, SCLDraw = 2, xDir = 1 puts the tail 50 px left of the edge point.
                    xx1 = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX - Math.Abs(R.RL(i).sxi(j, MyN)) * SCLDraw * R.RL(i).xDir(j))
                    ' cc counts drawn points since the last intermediate arrow. Points with
                    ' xDir(j) = 0 are skipped and not counted.
                    cc = 0
                    If R.RL(i).xDir(j) <> 0 Then
                        ix1 = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX)
                        iy1 = yy1
                        ' A zero-length arrow is skipped on this first point only.
                        If ix1 <> xx1 Then Draw_Arrow_FromTo(g, xx1, yy1, ix1, iy1, Math.Round(R.RL(i).sxi(j, MyN), 3), False, Color.Black, stringFont, txBrush)
                        If MOD_DrawDeepEX2D.Show_MinMax = True Then
                            If Math.Round(R.RL(i).sxj(j, MyN), 3) <> 0 Then
                                mystr = Math.Round(R.RL(i).sxj(j, MyN), 3)
                                ' For positive directions the label ends at the tail, so it stays
                                ' clear of the arrow.
                                If R.RL(i).xDir(j) > 0 Then
                                    NUM = CInt(xx1 - g.MeasureString(mystr, stringFont).Width - 1)
                                Else
                                    NUM = xx1
                                End If
                                g.DrawString(mystr, stringFont, MyBrush, NUM, yy1)
                            End If
                        End If
                    End If
                    ' Each point adds a line from the previous tail to the sxi tail, then a
                    ' horizontal step to the sxj tail. The chain continues from the sxj tail.
                    ' Example: sxi = 10, sxj = 12, SCLDraw = 2 and xDir = 1 put the tails 20 and
                    ' 24 px left of the edge.
                    For j = 1 To R.RL(i).np
                        If R.RL(i).xDir(j) <> 0 Then
                            cc += 1
                            yy0 = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * ScaleY)
                            xx0 = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX - Math.Abs(R.RL(i).sxi(j, MyN)) * SCLDraw * R.RL(i).xDir(j))
                            g.DrawLine(ZKKA, xx1, yy1, xx0, yy0)
                            nXSF = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX - Math.Abs(R.RL(i).sxj(j, MyN)) * SCLDraw * R.RL(i).xDir(j))
                            g.DrawLine(ZKKA, xx0, yy0, nXSF, yy0)

                            xx1 = nXSF : yy1 = yy0
                            If cc = LABMULT Then
                                ix1 = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX)
                                iy1 = yy1
                                Draw_Arrow_FromTo(g, xx1, yy1, ix1, iy1, Math.Round(R.RL(i).sxj(j, MyN), 3), False, Color.Black, stringFont, txBrush)
                                cc = 0
                            End If
                        End If
                    Next
                    ' The closing arrow uses yy1, the pixel row of the last drawn point, and is
                    ' labelled with sxj at point np.
                    j = R.RL(i).np
                    If R.RL(i).xDir(j) <> 0 Then
                        ix1 = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX) : iy1 = yy1
                        Draw_Arrow_FromTo(g, xx1, yy1, ix1, iy1, Math.Round(R.RL(i).sxj(j, MyN), 3), False, Color.Black, stringFont, txBrush)
                        If MOD_DrawDeepEX2D.Show_MinMax = True Then
                            If Math.Round(R.RL(i).sxj(j, MyN), 3) <> 0 Then
                                mystr = Math.Round(R.RL(i).sxj(j, MyN), 3)
                                g.DrawString(mystr, stringFont, MyBrush, xx1, yy1)
                            End If
                        End If
                    End If
                ElseIf R.RL(i).xDir(0) < 0 Then

                    j = 0 : yy1 = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * ScaleY)
                    xx1 = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX - Math.Abs(R.RL(i).sxj(j, MyN)) * SCLDraw * R.RL(i).xDir(j))
                    cc = 0
                    If R.RL(i).xDir(j) <> 0 Then
                        ix1 = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX)
                        iy1 = yy1
                        Draw_Arrow_FromTo(g, xx1, yy1, ix1, iy1, Math.Round(R.RL(i).sxj(j, MyN), 3), False, Color.Black, stringFont, txBrush)
                        If MOD_DrawDeepEX2D.Show_MinMax = True Then
                            If Math.Round(R.RL(i).sxj(j, MyN), 3) <> 0 Then
                                mystr = Math.Round(R.RL(i).sxj(j, MyN), 3)
                                g.DrawString(mystr, stringFont, MyBrush, xx1, yy1)
                            End If
                        End If
                    End If
                    For j = 1 To R.RL(i).np
                        If R.RL(i).xDir(j) <> 0 Then
                            cc += 1
                            yy0 = CInt(Yo + (MyG.Ymax - R.RL(i).yp(j)) * ScaleY)
                            xx0 = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX - Math.Abs(R.RL(i).sxi(j, MyN)) * SCLDraw * R.RL(i).xDir(j))
                            g.DrawLine(ZKKA, xx1, yy1, xx0, yy0)
                            nXSF = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX - Math.Abs(R.RL(i).sxj(j, MyN)) * SCLDraw * R.RL(i).xDir(j))
                            g.DrawLine(ZKKA, xx0, yy0, nXSF, yy0)

                            ' Unlike the positive branch, the next segment starts at the sxi tail,
                            ' so the horizontal step to the sxj tail is a spur.
                            xx1 = xx0 : yy1 = yy0
                            If cc = LABMULT Then
                                ix1 = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX)
                                iy1 = yy1
                                Draw_Arrow_FromTo(g, xx1, yy1, ix1, iy1, Math.Round(R.RL(i).sxi(j, MyN), 3), False, Color.Black, stringFont, txBrush)
                                cc = 0
                            End If
                        End If
                    Next
                    j = R.RL(i).np
                    If R.RL(i).xDir(j) <> 0 Then
                        ix1 = CInt(Xo + (R.RL(i).xp(j) - MyG.Xmin) * ScaleX) : iy1 = yy1
                        Draw_Arrow_FromTo(g, xx1, yy1, ix1, iy1, Math.Round(R.RL(i).sxi(j, MyN), 3), False, Color.Black, stringFont, txBrush)
                        If MOD_DrawDeepEX2D.Show_MinMax = True Then
                            If Math.Round(R.RL(i).sxi(j, MyN), 3) <> 0 Then
                                mystr = Math.Round(R.RL(i).sxi(j, MyN), 3)
                                g.DrawString(mystr, stringFont, MyBrush, xx1, yy1)
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception

        End Try
        ' Runs after both normal completion and a swallowed exception.
        stringFont.Dispose() : ZKKA.Dispose() : MyBrush.Dispose() : txBrush.Dispose()


    End Sub
#End Region



End Module
End Namespace
