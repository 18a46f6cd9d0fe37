' Splices extra vertices into a profile polyline, held as parallel xs/ys arrays ordered left to
' right, wherever other geometry crosses it: line segments, surface lines, boring layer elevations
' and vertical lines through wall vertices. It also draws slope stability results: the slip
' surface, shaded factor-of-safety bands and a labelled factor-of-safety grid. InsertPointsForLine
' does all the splicing; the other Insert functions call it once per segment. Because each
' insertion changes the point count, several callers reallocate their companion narm array
' afterwards so it matches the new upper bound. The shading routines share one world-to-pixel
' rule: y is measured down from MyG.Ymax.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl


    ''' <summary>
    ''' Returns True only if at least one crossing was actually spliced into xs/ys. When iINT is
    ''' supplied, it is emptied and then receives the segment indices reported by the intersection
    ''' routine. Those indices are not shifted to account for the insertions.
    ''' </summary>
    Function InsertPointsForLine(ByRef xs() As Double, ByRef ys() As Double, ByRef PT1 As Dpoint, ByRef PT2 As Dpoint, Optional ByRef iINT As List(Of Integer) = Nothing) As Boolean


        Dim dummyX1, dummyY1 As Double
        Dim dummyx2, dummyy2 As Double
        Dim m1, m2 As Double
        Dim i, i1, i2 As Integer
        Dim iaddcount As Integer
        Dim x1, y1 As Double
        Dim x2, y2 As Double
        Dim newNx As Integer
        Dim bInit As Boolean
        Dim bFlag As Boolean
        Dim bINTERSECT As Boolean
        Dim dummyx As Integer

        InsertPointsForLine = False
        ' A zero-length segment has no direction to intersect with, so nothing is inserted.
        If PT1.X = PT2.X And PT1.Y = PT2.Y Then Exit Function

        ' The segment must overlap the profile's x range. If its right end is at or left of xs(0),
        ' or its left end is at or right of the last x, it cannot cross the profile.
        m1 = Math.Max(PT1.X, PT2.X)
        If m1 <= xs(0) Then Exit Function
        m2 = Math.Min(PT1.X, PT2.X)
        ' A profile with a single point has no segment to cross.
        newNx = xs.GetUpperBound(0)
        If newNx = 0 Then Exit Function


        If xs(newNx) <= m2 Then Exit Function


        Dim xi As List(Of Double)
        Dim yi As List(Of Double)

        xi = New List(Of Double)
        yi = New List(Of Double)


        ' Reusing the caller's list means a caller such as InsertPointForRTwal can read back where
        ' the crossings fell.
        If iINT Is Nothing Then
            iINT = New List(Of Integer)
        Else
            iINT.Clear()

        End If


        ' Fills xi/yi with the crossing coordinates and iINT with the matching profile indices;
        ' the return value reports whether any crossing exists.
        bINTERSECT = Path_Segment_Intersect_ArrayList(xs, ys, PT1.X, PT1.Y, PT2.X, PT2.Y, xi, yi, iINT)

        If bINTERSECT Then
            ' Walking from the last crossing back to the first means each insertion shifts only
            ' entries to its right. Indices of crossings still waiting to be processed stay valid.
            For i = iINT.Count - 1 To 0 Step -1
                ' The crossing is kept only if its x, rounded to 6 decimals, lies strictly between
                ' xs(iINT-1) and xs(iINT). For example, with xs = {0, 10, 20} and a crossing at x
                ' = 5 with index 1, 5 is inserted at position 1, giving {0, 5, 10, 20}. A crossing
                ' at exactly 10 would duplicate a vertex and is skipped.
                If Math.Round(xi(i), 6) > Math.Round(xs(iINT(i) - 1), 6) And Math.Round(xi(i), 6) < Math.Round(xs(iINT(i)), 6) Then
                    Array_InsertPoint(xs, xi(i), iINT(i))
                    Array_InsertPoint(ys, yi(i), iINT(i))
                    InsertPointsForLine = True

                End If

            Next

            ' False here means crossings were found but every one coincided with an existing
            ' vertex.
            Return InsertPointsForLine


        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Returns True if any surface line added a point. narm is reallocated to the new upper bound
    ''' with every entry zero; the stage index MyN passed in is left as it was.
    ''' </summary>
    Function InsertPointsForCustomSoilLines(ByRef xs() As Double, ByRef ys() As Double, ByRef narm() As Double, ByRef sl As List(Of ModBorings.SurfaceLine), ByVal MyN As Integer) As Boolean

        Dim bB As Boolean
        ' Every line is processed even after one has inserted points, so later lines intersect a
        ' profile that already holds earlier lines' vertices.
        For Each b As ModBorings.SurfaceLine In sl
            Dim b1 As Boolean = InsertPointsForSurfaceLine(xs, ys, b)
            If b1 Then InsertPointsForCustomSoilLines = True
        Next
        ' The upper bound is read after all lines are done, so narm matches the final length of
        ' xs.
        MyN = xs.GetUpperBound(0)
        ReDim narm(MyN)

    End Function

    Function InsertPointsForSurfaceLine(ByRef xs() As Double, ByRef ys() As Double, ByRef s As ModBorings.SurfaceLine) As Boolean
        Dim i As Integer
        Dim m1 As Integer
        Dim bool1 As Boolean
        Dim bb As Boolean


        ' A missing line, missing points or fewer than two points gives False with xs/ys
        ' untouched.
        If s Is Nothing Then
            Return False
        End If
        If s.PT Is Nothing Then
            Return False
        End If

        If s.PT.GetUpperBound(0) < 1 Then
            Return False
        End If

        m1 = s.PT.GetUpperBound(0)

        ' Each consecutive pair PT(i)–PT(i+1) is treated as one segment. Vertices inserted for one
        ' segment are visible when the next segment is intersected.
        For i = 0 To m1 - 1
            bb = InsertPointsForLine(xs, ys, s.PT(i), s.PT(i + 1))
            If bb Then bool1 = True
        Next

        Return bool1


    End Function

    ''' <summary>
    ''' Does the same as InsertPointsForSurfaceLine and also reallocates nARM to the new length. On
    ''' the early exits nARM keeps its old size and the result is False.
    ''' </summary>
    Function InsertPointsForSurfaceLineWater(ByRef xs() As Double, ByRef ys() As Double, ByRef nARM() As Double, ByRef s As ModBorings.SurfaceLine) As Boolean
        Dim I As Integer
        Dim m1 As Integer
        Dim bOUTSIDE As Boolean
        Dim B As Boolean

        If s Is Nothing Then Exit Function
        If s.PT Is Nothing Then Exit Function
        If s.PT.GetUpperBound(0) < 1 Then Exit Function
        m1 = s.PT.GetUpperBound(0)


        For I = 0 To m1 - 1
            B = InsertPointsForLine(xs, ys, s.PT(I), s.PT(I + 1))
            If B Then InsertPointsForSurfaceLineWater = True
        Next

        m1 = xs.GetUpperBound(0)
        ' ReDim without Preserve leaves every nARM entry at zero.
        ReDim nARM(m1)


    End Function

    ''' <summary>
    ''' Cuts the profile with a horizontal line at each layer elevation from index 2 upward. Layers
    ''' 0 and 1 add no points, and a boring with two or fewer layers changes nothing.
    ''' </summary>
    Function InsertPointsForBoring(ByRef xs() As Double, ByRef ys() As Double, ByRef nARM() As Double, ByRef MyB As MOD_BoringClass.Boring, ByRef MyI As MODprojectInfo.ProjectInformation) As Boolean

        Dim Dtemp1, Dtemp2 As Double
        Dim p1, p2 As Dpoint
        Dim i As Integer
        Dim iAddcount As Integer

        If MyB.MyLayers.Count <= 2 Then Exit Function
        ' The horizontal line reaches 100 project widths past each side, so it spans any profile
        ' inside the project extent. For example, Left = 0 and Right = 50 give a width of 50 and a
        ' line from x = -5000 to x = 5050.
        Dtemp1 = MyI.Right - MyI.Left
        p1.X = MyI.Left - Dtemp1 * 100
        p2.X = MyI.Right + Dtemp1 * 100
        For i = 2 To MyB.MyLayers.Count - 1
            ' Both ends share the layer elevation, so the segment is horizontal.
            p1.Y = MyB.MyLayers(i).EL
            p2.Y = p1.Y
            Dim B2 As Boolean = InsertPointsForLine(xs, ys, p1, p2)
            If B2 Then

                InsertPointsForBoring = True
            End If

        Next


    End Function


    ''' <summary>
    ''' For each wall vertex, cuts the profile with a vertical line and thins out neighbouring
    ''' vertices that end up too close. It then makes a second thinning pass inside the wall's x
    ''' range. narm ends with the new upper bound and every entry zero.
    ''' </summary>
    Function InsertPointForRTwal(ByRef xs() As Double, ByRef ys() As Double, ByRef R As MOD_RT_WALL.RT_Wall, ByRef narm() As Double) As Boolean

        Dim i As Integer
        Dim m1 As Integer
        Dim bOUTSIDE As Boolean
        Dim p1, p2 As ModMain.Dpoint
        Dim B As Boolean
        Dim ilast As Integer
        Dim numx As Integer
        ' These defaults apply only when the wall has a single vertex (numx = 0). In that case the
        ' first pass uses 0.15 as its spacing limit and the second pass uses 0.03.
        Dim DX As Double = 0.15
        Dim dxls As Double = DX
        Dim xwalmin As Double
        Dim xWalMax As Double
        Dim ipt0 As Integer

        InsertPointForRTwal = False
        numx = R.x.GetUpperBound(0)

        xwalmin = Array_FindMin(R.x)
        xWalMax = Array_FindMax(R.x)
        If numx > 0 Then
            ' DX is the mean profile spacing, dxls a third of it. For example, xs running from 0
            ' to 30 with upper bound 30 gives DX = 1 and dxls ≈ 0.333.
            DX = (xs(xs.GetUpperBound(0)) - xs(0)) / (xs.GetUpperBound(0))
            dxls = DX / 3
        End If


        For i = 0 To numx
            p1 = New Dpoint
            p1.X = R.x(i)
            ' Offsets of ±10000 make a near-vertical-infinite line at the vertex x, so it crosses
            ' the profile whatever the elevations.
            p1.Y = R.y(i) + 10000
            p2 = New Dpoint

            p2.X = R.x(i)
            p2.Y = R.y(i) - 10000
            Dim iPT As New List(Of Integer)
            B = InsertPointsForLine(xs, ys, p1, p2, iPT)
            If B Then
                If iPT.Count > 0 Then
                    ' ipt0 is the first reported crossing index. The new point is compared with
                    ' its left neighbour first, and that neighbour is removed if it is closer than
                    ' dxls. The guard ipt0 > 1 means vertex 0 is never removed here.
                    ipt0 = iPT(0)
                    If ipt0 > 1 Then
                        If xs(ipt0) - xs(ipt0 - 1) < dxls Then
                            Array_RemoveItem(xs, ipt0 - 1)
                            Array_RemoveItem(ys, ipt0 - 1)
                        Else
                            ' Only when the left neighbour is far enough is the right neighbour
                            ' checked. The bound keeps the last profile point from being removed.
                            If ipt0 < xs.GetUpperBound(0) - 1 Then
                                If xs(ipt0 + 1) - xs(ipt0) < dxls Then
                                    Array_RemoveItem(xs, ipt0 + 1)
                                    Array_RemoveItem(ys, ipt0 + 1)
                                End If
                            End If
                        End If
                    End If
                End If
                InsertPointForRTwal = True
            End If

        Next

        'remove too close points
        numx = xs.GetUpperBound(0)
        ' Second pass with a tighter limit of DX/5. For example, DX = 1 gives 0.2, so points at
        ' 2.0 and 2.15 inside the wall range would lose the 2.15 point.
        dxls = DX / 5
        ' Walking backwards keeps the unvisited lower indices stable while items are removed.
        ' Index 0 and the last index are never removed.
        For i = numx - 1 To 1 Step -1
            ' Only gaps lying wholly between the wall's smallest and largest x are thinned.
            If xs(i) <= xWalMax And xs(i - 1) >= xwalmin Then
                If xs(i) - xs(i - 1) < dxls Then
                    Array_RemoveItem(xs, i)
                    Array_RemoveItem(ys, i)
                End If
            End If
        Next i

        numx = xs.GetUpperBound(0)
        ' Preserve keeps the old values, but the loop below overwrites them, so every entry ends
        ' at zero.
        ReDim Preserve narm(numx)
        For i = 0 To numx
            narm(i) = 0


        Next

    End Function

    ''' <summary>
    ''' Draws the slip surface in red, 2 px wide, as a polyline through s.xs/s.ys. It adds a
    ''' vertical end piece on the left up to ytL(0) and one on the right up to ytR at the last
    ''' index.
    ''' </summary>
    Sub Draw_SlipSurface(ByRef g As Graphics, ByRef s As MOD_SlopeStabl.SlopeSurface, ByRef MyG As MODgraphs.GraphSetting, Xo As Double, Yo As Double)

        Dim dummyy1, dummyx1 As Integer
        Dim dummyx3, dummyy3 As Integer
        Dim i, i1, i2 As Integer
        Dim dObj As Object
        Dim pen1 As Pen
        Dim m1 As Integer
        Dim iBACKSLOPE As Integer

        pen1 = New Pen(Color.Red)
        pen1.Width = 2
        m1 = s.xs.GetUpperBound(0)

        Dim intY As Integer
        Dim intX As Integer
        Dim intY2, intX2 As Integer
        Dim myf As New Font("Arial", 8, FontStyle.Regular)
        Dim textColor1 As New SolidBrush(Color.Black)
        Dim textColor2 As New SolidBrush(Color.Black)
        Dim txt As String
        Dim ipanel As Integer
        Dim taraf As Double
        Dim dt As Double
        Dim Y As Boolean
        Dim i1i2 As Integer
        Dim X1, X2 As Double
        Dim textY1 As Double
        Dim textX1 As Double
        Dim X1str As Double
        Dim X2str As Double
        Dim scaleX, scaleY As Double
        scaleX = MyG.ScaleX
        scaleY = MyG.ScaleY
        ' Nothing is drawn unless MyG.ReverseY is set.
        If MyG.ReverseY Then
            ' World to pixel: x = Xo + (x − Xmin)·ScaleX and y = Yo + (Ymax − y)·ScaleY, so higher
            ' elevations plot higher. For example, Ymax = 20, y = 12, ScaleY = 10 and Yo = 0 give
            ' pixel 80. Results are rounded when stored into the Integer variables.
            intY = Yo + (MyG.Ymax - s.ytL(0)) * scaleY
            intX = Xo + ((s.xs(0) - MyG.Xmin) * scaleX)
            intY2 = Yo + (MyG.Ymax - s.ys(0)) * scaleY
            intX2 = Xo + ((s.xs(0) - MyG.Xmin) * scaleX)
            g.DrawLine(pen1, intX2, intY2, intX, intY)
            ' (intX2, intY2) always holds the previous vertex, so each pass draws one segment of
            ' the surface.
            For i1i2 = 1 To m1
                intY = Yo + (MyG.Ymax - s.ys(i1i2)) * scaleY
                intX = Xo + ((s.xs(i1i2) - MyG.Xmin) * scaleX)
                g.DrawLine(pen1, intX2, intY2, intX, intY)
                intY2 = intY
                intX2 = intX
            Next
            ' intX2 and intY are still the last surface point, so this draws a vertical line at
            ' the right end.
            intY2 = Yo + (MyG.Ymax - s.ytR(s.xs.GetUpperBound(0))) * scaleY
            g.DrawLine(pen1, intX2, intY2, intX2, intY)

        End If
        pen1.Dispose()
        myf.Dispose()
        textColor1.Dispose()
        textColor2.Dispose()


    End Sub


    'Draw shades for FS instead of points
    Sub Draw_SlopePointsFSShades(ByRef g As Graphics, ByRef myW As MOD_WallTemplate.WallInstance, ByRef Pw(,) As SlopePoint, ByRef MyG As MODgraphs.GraphSetting, MyI As MODprojectInfo.ProjectInformation, Xo As Integer, Yo As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        ' Shades the factor-of-safety field over the Pw grid in bands of width vstep, with colours
        ' taken from ModMain.interpolatedColor. Each grid cell is filled once per band, using the
        ' cell's corners that have a value.
        Dim i, j As Integer
        Dim m1, m2 As Integer
        Dim nV, i1, i2 As Integer
        Dim ishades As Integer
        Dim MyColor As Color
        Dim Y1 As Double
        Dim Y2 As Double
        Dim xl As Double
        Dim yH As Double
        Dim vShadeStep As Double = 0.1
        Dim step1 As Double
        Dim stepmultiply As Double = 10
        Dim w As Double
        Dim h As Double
        Dim ae, ir, ig, ib As Integer
        Dim tmp1 As HatchBrush
        Dim a1, a2 As Double
        Dim col1 As Color
        Dim sb1 As SolidBrush
        Dim fsMin As Double
        Dim fsMax As Double

        m1 = Pw.GetUpperBound(0)
        m2 = Pw.GetUpperBound(1)
        Dim vstep As Double = vShadeStep
        Dim vTotalLevels As Integer = 0

        step1 = (myW.L / myW.Nd)
        If DS.MyInfo.UnitSystem = 2 Then


        End If

        Dim minR, maxR As Double
        maxR = -10000000000.0
        minR = 10000000000.0
        ' Only points with FSrotExists count. If none exist, maxR stays at −1e10 and minR at 1e10,
        ' so the range is negative.
        For i = 0 To m1
            For j = 0 To m2
                If Pw(i, j).FSrotExists Then
                    If Pw(i, j).FSrot > maxR Then maxR = Pw(i, j).FSrot
                    If Pw(i, j).FSrot < minR Then minR = Pw(i, j).FSrot
                End If
            Next
        Next

        ' The band width is 0.1 or a sixth of the range, whichever is smaller. A zero or negative
        ' range (a single value or no values) falls back to 0.1.
        vstep = Math.Min(vShadeStep, (maxR - minR) / 6)
        If vstep <= 0 Then vstep = vShadeStep
        ' Limits are snapped outward to whole multiples of vstep plus one extra band. For example,
        ' minR = 1.23, maxR = 1.95 and vstep = 0.1 give fsMin = 1.1 and fsMax = 2.0.
        fsMin = Int(minR / vstep) * vstep - vstep
        fsMax = Int(maxR / vstep) * vstep + vstep


        ' The shaded span always covers at least 1 to 1.5. In the example above, fsMin becomes
        ' 1.0.
        fsMin = Math.Min(fsMin, 1)
        fsMax = Math.Max(fsMax, 1.5)

        ' The bands are counted by stepping a Double, so the count follows floating-point
        ' accumulation of vstep.
        For h = fsMin To fsMax Step vstep
            vTotalLevels += 1
        Next
        ' This keeps ae = 255 − (ishades+1)·stepmultiply at zero or above for every band drawn.
        ' For example, 30 levels would give 10·31 = 310, which exceeds 255, so stepmultiply
        ' becomes 255/31 ≈ 8.23.
        If stepmultiply * (vTotalLevels + 1) > 255 Then stepmultiply = 255 / (vTotalLevels + 1)

        h = 5.0#
        w = 1.0#
        Dim iV(3) As Integer, jV(3) As Integer
        For j = 0 To m2 - 1
            For i = 0 To m1 - 1
                If Pw(i, j).FSrotExists Then
                    h = Math.Min(h, Pw(i, j).FSrot)
                    w = Math.Max(w, Pw(i, j).FSrot)
                End If
            Next
        Next
        If w < h Then
            w = h + 1
        ElseIf w = h Then
            w = h + 1
        End If
        w = Math.Max(w, 1.5)
        h = Math.Min(h, 1)
        Dim Badded As Boolean
        Dim OK As Boolean
        Dim dObj As Object
        Dim N As Integer
        Dim X(), Y() As Double
        Dim cR1() As Double

        ' Cells run over i < m1 and j < m2 so that the corners at i+1 and j+1 exist.
        For j = 0 To m2 - 1
            For i = 0 To m1 - 1
                Badded = False

                N = -1
                ' The four corners are listed in order around the cell's boundary, so the kept
                ' ones form a polygon without crossing edges.
                iV(0) = i
                jV(0) = j

                iV(1) = i
                jV(1) = j + 1

                iV(2) = i + 1
                jV(2) = j + 1

                iV(3) = i + 1
                jV(3) = j


                ' Only corners with a value are kept. X, Y and cR1 hold their positions and
                ' values, and N is the last index.
                For nV = 0 To 3
                    If Pw(iV(nV), jV(nV)).FSrotExists Then
                        N += 1

                        ' N restarts at −1 for each cell, so the first ReDim Preserve cuts the
                        ' arrays back to one element. No corner from the previous cell can remain.
                        ReDim Preserve X(N), Y(N), cR1(N)

                        X(N) = Pw(iV(nV), jV(nV)).X
                        Y(N) = Pw(iV(nV), jV(nV)).Y
                        cR1(N) = Pw(iV(nV), jV(nV)).FSrot
                    End If
                Next
                ' At least three valued corners are needed to enclose an area.
                If N >= 2 Then

                    For ishades = 0 To vTotalLevels
                        xl = fsMin + ishades * vstep
                        yH = xl + vstep
                        ' ae falls as the band rises, and ae/255 is the 0–1 fraction passed to the
                        ' colour interpolation. ae is an Integer, so the product is rounded.
                        ae = 255 - (1 + ishades) * stepmultiply
                        MyColor = ModMain.interpolatedColor(ae / 255.0)
                        Draw_GridShade(g, xl, yH, X, Y, cR1, Xo, Yo, MyG, MyColor)
                    Next
                End If
            Next
        Next

    End Sub


    ''' <summary>
    ''' Clips the polygon xp/yp, whose vertex values are in Val, to the part where the value lies
    ''' between IV1 and IV2, then fills that part with MyColor. Each edge, including the closing
    ''' edge from the last vertex back to vertex 0, adds either two points or none.
    ''' </summary>
    Sub Draw_GridShadeFS(ByRef g As Graphics, ByRef IV1 As Double, ByRef IV2 As Double, ByRef xp() As Double, ByRef yp() As Double, ByRef Val() As Double, ByVal Xo As Integer, ByVal yo As Integer, ByRef MyG As MODgraphs.GraphSetting, ByRef MyColor As Color)


        Dim myPen As Pen
        Dim tmp1 As SolidBrush


        Dim xscale As Double
        Dim yScale As Double
        Dim ip2 As Integer
        Dim x1, y1 As Double
        Dim x2, y2 As Integer
        Dim y3, y4, x3, x4, x1s, x2s, y1s, y2s As Double
        Dim X12, x23, x31, x34, x41 As Double
        Dim y12, y23, y31, y34, y41 As Double
        Dim i, j, k, istart, iEND, iC As Integer
        Dim iType As Integer
        Dim MinV, MaxV As Double
        Dim shades1, PX, PY, textSHADES, Zvals As Double()
        Dim lSHADES As Integer
        Dim iShade As Integer
        Dim ik, ib, IC1, IC2 As Integer
        Dim IC3, IC4 As Integer
        Dim nzShades As Integer
        Dim nV, nVp1, m1, m2 As Integer
        Dim st As Double
        Dim i1, i2 As Integer

        Dim Xf As Integer
        Dim YF As Integer
        Dim xo1, yo1, y1i, y2i, x1i, x2i As Double
        Dim ZV1, ZV2 As Double
        Dim N1 As Double
        Dim N2 As Double
        Dim IV As Double
        Dim Zr As Double
        m1 = xp.GetUpperBound(0)

        ' The capacity is two slots per edge: m1+1 edges need 2·(m1+1) slots. For example, a
        ' 4-corner cell (m1 = 3) gets 8 slots.
        Dim x0(m1 * 2 + 1) As Double
        Dim y0(m1 * 2 + 1) As Double
        Dim Zdum(m1 * 2 + 1) As Double
        k = 0
        MinV = Math.Min(IV1, IV2)
        MaxV = Math.Max(IV1, IV2)
        Dim ipoint, i1p1 As Integer
        Dim iTOP As Integer
        iTOP = -1
        Dim z1, z2 As Double
        Dim X1p As Double
        Dim Y1p As Double
        Dim X2p, Y2p As Double
        z1 = Val(0)
        z2 = Val(1)
        Dim xs, ys As Integer

        Dim Xf1, yf1 As Double
        Dim xScale1, YScale1 As Double
        Dim xorigin1, yorigin1 As Double
        Dim pt1 As Point
        Dim sDraw As String
        Dim mP As Integer
        Dim gpath As System.Drawing.Drawing2D.GraphicsPath

        ' Points where an edge meets IV1 or IV2 land in the x0/y0 slots passed as the last two
        ' arguments of Find_InterValPoint. After each case, iTOP advances by two.
        For ipoint = 0 To m1 - 1

            i1p1 = ipoint + 1

            z1 = Val(ipoint)
            z2 = Val(i1p1)

            ' An edge lying wholly below or wholly above the band contributes nothing.
            If z1 < IV1 And z2 < IV1 Then
                'CONTINUE
            Else
                If z1 > IV2 And z2 > IV2 Then
                    'CONTINUE
                Else
                    ' Both ends are inside the band, so both vertices are kept. Shared vertices
                    ' therefore appear twice, once as the end of one edge and once as the start of
                    ' the next.
                    If MinV <= z1 And z1 <= MaxV And z2 >= MinV And z2 <= MaxV Then
                        'ADD BOTH

                        x0(iTOP + 1) = xp(ipoint)
                        y0(iTOP + 1) = yp(ipoint)
                        x0(iTOP + 2) = xp(i1p1)
                        y0(iTOP + 2) = yp(i1p1)
                        iTOP += 2

                    Else
                        ' The edge rises into the band. The point where it crosses IV1 is kept
                        ' along with the end vertex.
                        If z1 <= IV1 And z2 >= IV1 And z2 <= IV2 Then
                            X1p = Find_InterValPoint(IV1, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 1), y0(iTOP + 1))
                            x0(iTOP + 2) = xp(i1p1)
                            y0(iTOP + 2) = yp(i1p1)
                            iTOP += 2
                        Else
                            ' The edge rises through the whole band, so both the IV1 and IV2
                            ' crossings are kept, in that order.
                            If z1 <= IV1 And z2 >= IV2 Then
                                X1p = Find_InterValPoint(IV1, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 1), y0(iTOP + 1))
                                X2p = Find_InterValPoint(IV2, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 2), y0(iTOP + 2))
                                iTOP += 2
                            Else
                                ' The edge falls through the whole band, so the IV2 crossing comes
                                ' before the IV1 crossing, following the edge's direction.
                                If z1 > IV2 And z2 <= IV1 Then
                                    X1p = Find_InterValPoint(IV2, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 1), y0(iTOP + 1))
                                    X2p = Find_InterValPoint(IV1, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 2), y0(iTOP + 2))
                                    iTOP += 2
                                Else
                                    ' The edge starts inside the band and leaves it below. The
                                    ' start vertex and the IV1 crossing are kept.
                                    If z1 >= IV1 And z1 <= IV2 And z2 < IV1 Then
                                        x0(iTOP + 1) = xp(ipoint)
                                        y0(iTOP + 1) = yp(ipoint)
                                        X2p = Find_InterValPoint(IV1, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 2), y0(iTOP + 2))
                                        iTOP += 2
                                    Else
                                        If z1 >= IV1 And z1 <= IV2 And z2 > IV2 Then
                                            x0(iTOP + 1) = xp(ipoint)
                                            y0(iTOP + 1) = yp(ipoint)
                                            X2p = Find_InterValPoint(IV2, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 2), y0(iTOP + 2))
                                            iTOP += 2
                                        Else
                                            ' The edge falls into the band from above. The IV2
                                            ' crossing and the end vertex are kept.
                                            If z1 > IV2 And z2 >= IV1 And z2 <= IV2 Then
                                                X1p = Find_InterValPoint(IV2, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 1), y0(iTOP + 1))
                                                x0(iTOP + 2) = xp(i1p1)
                                                y0(iTOP + 2) = yp(i1p1)
                                                iTOP += 2

                                            Else
                                                'ignore don't add either
                                                'NO CHANGE
                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If
                End If

            End If
        Next
        'last point
        ipoint = m1
        ' The closing edge uses the same cases. Here the skip tests use <= and >=, so an edge
        ' whose ends both sit exactly on one limit is skipped.
        i1p1 = 0
        z1 = Val(ipoint)
        z2 = Val(i1p1)
        If z1 <= IV1 And z2 <= IV1 Then
            'NO CHANGE
        Else
            If z1 >= IV2 And z2 >= IV2 Then
                'NO CHANGE
            Else
                If MinV <= z1 And z1 <= MaxV And z2 >= MinV And z2 <= MaxV Then
                    'ADD BOTH
                    x0(iTOP + 1) = xp(ipoint)
                    y0(iTOP + 1) = yp(ipoint)
                    x0(iTOP + 2) = xp(i1p1)
                    y0(iTOP + 2) = yp(i1p1)
                    iTOP += 2
                Else
                    If z1 <= IV1 And z2 >= IV1 And z2 <= IV2 Then
                        X1p = Find_InterValPoint(IV1, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 1), y0(iTOP + 1))
                        x0(iTOP + 2) = xp(i1p1)
                        y0(iTOP + 2) = yp(i1p1)
                        iTOP += 2
                    Else
                        If z1 <= IV1 And z2 >= IV2 Then
                            X1p = Find_InterValPoint(IV1, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 1), y0(iTOP + 1))
                            X2p = Find_InterValPoint(IV2, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 2), y0(iTOP + 2))
                            iTOP += 2
                        Else
                            If z1 > IV2 And z2 <= IV1 Then
                                X1p = Find_InterValPoint(IV2, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 1), y0(iTOP + 1))
                                X2p = Find_InterValPoint(IV1, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 2), y0(iTOP + 2))
                                iTOP += 2
                            Else
                                If z1 >= IV1 And z1 <= IV2 And z2 < IV1 Then
                                    x0(iTOP + 1) = xp(ipoint)
                                    y0(iTOP + 1) = yp(ipoint)
                                    X2p = Find_InterValPoint(IV1, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 2), y0(iTOP + 2))
                                    iTOP += 2
                                Else
                                    If z1 >= IV1 And z1 <= IV2 And z2 > IV2 Then
                                        x0(iTOP + 1) = xp(ipoint)
                                        y0(iTOP + 1) = yp(ipoint)
                                        X2p = Find_InterValPoint(IV2, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 2), y0(iTOP + 2))
                                        iTOP += 2
                                    Else
                                        If z1 > IV2 And z2 >= IV1 And z2 <= IV2 Then
                                            X1p = Find_InterValPoint(IV2, xp(ipoint), yp(ipoint), Val(ipoint), xp(i1p1), yp(i1p1), Val(i1p1), x0(iTOP + 1), y0(iTOP + 1))
                                            x0(iTOP + 2) = xp(i1p1)
                                            y0(iTOP + 2) = yp(i1p1)
                                            iTOP += 2

                                        Else
                                            'ignore don't add either
                                            'NO CHANGE
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            End If
        End If

        ' iTOP only moves in steps of two from −1, so this exits when no edge added points.
        If iTOP <= 0 Then
            Exit Sub
        End If

        myPen = New Pen(Color.Orange)

        myPen.Width = 1
        xScale = MyG.ScaleX
        yScale = MyG.ScaleY
        Dim x1st, yST As Integer
        Dim ixDIR, iyDir As Integer
        Dim Xs1, ys1 As Double
        ' x is mirrored when ReverseX is set. y below is always measured down from MyG.Ymax.
        If MyG.ReverseX = False Then
            ixDIR = 1
            Xs1 = MyG.Xmin
        Else
            ixDIR = -1
            Xs1 = MyG.Xmax
        End If

        If MyG.ReverseY = False Then
            iyDir = 1
            ys1 = MyG.Ymin
        Else
            iyDir = -1
            ys1 = MyG.Ymax
        End If

        gpath = New System.Drawing.Drawing2D.GraphicsPath


        myPen.Color = Color.Pink

        If iTOP >= 1 Then
            ' The first point starts the chain. Each AddLine continues from the previous point,
            ' and results are rounded into Integer pixels.
            x1st = Xo + (((x0(0) - Xs1) * ixDIR) * xScale)
            yST = yo + ((MyG.Ymax - y0(0)) * yScale)


            For ipoint = 1 To iTOP
                x2 = Xo + (((x0(ipoint) - Xs1) * ixDIR) * xScale)
                y2 = yo + ((MyG.Ymax - y0(ipoint)) * yScale)

                gpath.AddLine(x1st, yST, x2, y2)
                x1st = x2
                yST = y2
            Next
            ' This line from the last point back to the first closes the outline before it is
            ' filled.
            x1st = Xo + (((x0(iTOP) - Xs1) * ixDIR) * xScale)
            yST = yo + ((MyG.Ymax - y0(iTOP)) * yScale)
            x2 = Xo + (((x0(0) - Xs1) * ixDIR) * xScale)
            y2 = yo + ((MyG.Ymax - y0(0)) * yScale)
            gpath.AddLine(x1st, yST, x2, y2)
            tmp1 = New SolidBrush(MyColor)
            g.FillPath(tmp1, gpath)
        End If
        If tmp1 IsNot Nothing Then tmp1.Dispose()
        gpath.Dispose()
        myPen.Dispose()


    End Sub

    ''' <summary>
    ''' Marks each grid node with a small X and its factor of safety rounded to 2 decimals. When the
    ''' columns are too close on screen, it prints only the four corner values instead.
    ''' </summary>
    Sub Draw_SlopeFSGrid(ByRef g As Graphics, ByRef Pw(,) As SlopePoint, ByRef MyG As MODgraphs.GraphSetting, MyI As MODprojectInfo.ProjectInformation, Xo As Integer, Yo As Integer)


        Dim i1, i2 As Integer
        Dim X1, Y1 As Integer
        Dim m1, m2 As Integer
        Dim LRs As Integer
        Dim Top As Integer


        Dim myPen As Pen
        Dim textColor1 As SolidBrush

        Dim irv, irh As Double
        Dim xf1, yf1 As Single
        Dim xScale As Double
        Dim yScale As Double
        Dim Xs1 As Double
        Dim ys1a As Double

        Dim siz As Integer = 8
        LRs = 20

        Top = 8
        myPen = New Pen(Color.OrangeRed)
        textColor1 = New SolidBrush(Color.Black)

        xScale = MyG.ScaleX
        yScale = MyG.ScaleY

        Dim myf As New Font("Arial", 6, FontStyle.Regular)
        Dim iR1 As Integer = 0
        ' x is mirrored when ReverseX is set. y is always measured down from MyG.Ymax.
        If MyG.ReverseX = False Then
            irh = 1
            Xs1 = MyG.Xmin
        Else
            irh = -1
            Xs1 = MyG.Xmax
        End If
        If MyG.ReverseY = False Then
            irv = 1
            ys1a = MyG.Ymin
        Else
            irv = -1
            ys1a = MyG.Ymax
        End If

        myPen.Width = 1
        Dim D3 As Double
        m1 = Pw.GetUpperBound(0)
        m2 = Pw.GetUpperBound(1)

        If (m1 > 0) Then
            ' D3 is the pixel gap between the first two columns. For example, a 1.2 gap at 10 px
            ' per unit gives 12 px, which is ≤ 15, so only the corners are labelled.
            D3 = Math.Abs((Pw(0, 0).X - Pw(1, 0).X) * xScale)
            If D3 <= 15 Then
                i1 = 0
                i2 = 0
                X1 = Xo + (((Pw(i1, i2).X - Xs1) * irh) * xScale)
                Y1 = Yo + ((MyG.Ymax - Pw(i1, i2).Y) * yScale)

                xf1 = X1 - 20
                yf1 = Y1 - 10
                ' Corner labels are pushed outward from each corner so the text clears the grid.
                ' These labels are printed even if FSrotExists is false for that corner.
                g.DrawString(Math.Round(Pw(i1, i2).FSrot, 2), myf, textColor1, xf1, yf1)

                i1 = m1
                i2 = 0
                X1 = Xo + (((Pw(i1, i2).X - Xs1) * irh) * xScale)
                Y1 = Yo + ((MyG.Ymax - Pw(i1, i2).Y) * yScale)

                xf1 = X1 + 15
                yf1 = Y1 - 10
                g.DrawString(Math.Round(Pw(i1, i2).FSrot, 2), myf, textColor1, xf1, yf1)

                i1 = m1
                i2 = m2
                X1 = Xo + (((Pw(i1, i2).X - Xs1) * irh) * xScale)
                Y1 = Yo + ((MyG.Ymax - Pw(i1, i2).Y) * yScale)

                xf1 = X1 + 15
                yf1 = Y1 + 10
                g.DrawString(Math.Round(Pw(i1, i2).FSrot, 2), myf, textColor1, xf1, yf1)


                i1 = 0
                i2 = m2
                X1 = Xo + (((Pw(i1, i2).X - Xs1) * irh) * xScale)
                Y1 = Yo + ((MyG.Ymax - Pw(i1, i2).Y) * yScale)

                xf1 = X1 - 15 - 10
                yf1 = Y1 - 10
                g.DrawString(Math.Round(Pw(i1, i2).FSrot, 2), myf, textColor1, xf1, yf1)

                myPen.Dispose()
                textColor1.Dispose()
                myf.Dispose()
                Exit Sub


            End If
        End If

        ' Full mode: every node gets a 4-px X marker.
        For i1 = 0 To m1
            For i2 = 0 To m2


                X1 = Xo + (((Pw(i1, i2).X - Xs1) * irh) * xScale)
                Y1 = Yo + ((MyG.Ymax - Pw(i1, i2).Y) * yScale)
                ' Red marks nodes that have a factor of safety and grey marks nodes without one.
                ' Only red nodes get a value label.
                If Pw(i1, i2).FSrotExists Then
                    myPen.Color = Color.Red
                Else
                    myPen.Color = Color.Gray
                End If

                g.DrawLine(myPen, X1 - 2, Y1 - 2, X1 + 2, Y1 + 2)
                g.DrawLine(myPen, X1 - 2, Y1 + 2, X1 + 2, Y1 - 2)

                If Pw(i1, i2).FSrotExists Then

                    xf1 = X1 + 2
                    yf1 = Y1 + 2

                    ' The label sits 2 px right of and below the marker centre.
                    g.DrawString(Math.Round(Pw(i1, i2).FSrot, 2), myf, textColor1, xf1, yf1)


                Else
                    myPen.Color = Color.Gray
                End If


            Next
        Next

        myPen.Dispose()
        textColor1.Dispose()
        myf.Dispose()
    End Sub

End Module
End Namespace
