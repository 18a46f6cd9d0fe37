' Cuts a polygon, with any island polygons inside it, into strips along parallel lines of slope
' klish spaced spacing apart. The polygon lists and node lists here are all 1-based, with an empty
' entry at index 0. reslice first calls slicePolygon, which merges the islands into a copy of the
' outer polygon and inserts the line crossings as linked nodes into shmeiaTomhs. It then calls
' populateSlicedPolygonArray, which walks those links to build the strip polygons in
' slicedPolygons. Changing klish, spacing or the islands has no effect on slicedPolygons until
' reslice runs again.
Namespace DEEPEX2014
Public Class classPolygonSliceBase

    ''' <summary>
    ''' Index 0 holds an empty polygon, index 1 the outer boundary, and every later index an island.
    ''' </summary>
    Friend polygons As List(Of sPolygonCl) = New List(Of sPolygonCl)
    ''' <summary>
    ''' Filled only by populateSlicedPolygonArray; index 0 is an empty polygon and the strips start
    ''' at 1.
    ''' </summary>
    Friend slicedPolygons As List(Of sPolygonCl) = New List(Of sPolygonCl)
    ''' <summary>
    ''' The merged vertex and crossing-node list from slicePolygon; links are indices into this same
    ''' list.
    ''' </summary>
    Friend shmeiaTomhs As List(Of sNodeCl)
    ''' <summary>
    ''' Slope of the cutting lines y = klish*x + g; slicePolygon raises any magnitude up to 1e-7 to
    ''' +1e-7.
    ''' </summary>
    Friend klish As Double
    Friend spacing As Double

    ''' <summary>
    ''' Builds no outer polygon, so reslice finds fewer than two polygons and leaves slicedPolygons
    ''' empty.
    ''' </summary>
    Sub New()
        ' constructor for islands already given
        'in polygons.
        polygons.Clear()
        polygons.Add(New sPolygonCl)
        klish = 0.5
        spacing = 5
    End Sub

    Sub New(ByVal aX() As Double, ByVal aY() As Double, ByVal in_klish As Double, in_spacing As Double, ByRef OptReSlice As Boolean)
        ' constructor for islands already given
        'in polygons.
        polygons.Clear()
        polygons.Add(New sPolygonCl)
        ' The arrays are passed on unchanged, unlike addIsland, which shifts its input to start at
        ' index 1.
        polygons.Add(New sPolygonCl(aX, aY))
        klish = in_klish
        spacing = in_spacing
        If OptReSlice Then reslice(in_klish, in_spacing)
    End Sub

    ''' <summary>
    ''' slicePolygon must run first, since populateSlicedPolygonArray reads the shmeiaTomhs it
    ''' produces.
    ''' </summary>
    Public Sub reslice()
        shmeiaTomhs = slicePolygon()
        populateSlicedPolygonArray()
    End Sub

    Public Sub reslice(ByVal kl As Double, ByVal sp As Double)
        Me.klish = kl
        Me.spacing = sp
        reslice()
    End Sub

    Public Sub addIsland(ByVal aX1() As Double, ByVal aY1() As Double, ByRef OptReSlice As Boolean)
        ' adds new polygon in array polygons...
        Dim ja As Integer = aX1.GetUpperBound(0) + 1
        Dim pol2X(ja) As Double, pol2Y(ja) As Double
        For k = 1 To ja
            pol2X(k) = aX1(k - 1)
            pol2Y(k) = aY1(k - 1)
        Next
        polygons.Add(New sPolygonCl(pol2X, pol2Y))
        If OptReSlice Then
            reslice(klish, spacing)
        End If
    End Sub

    ''' <summary>
    ''' Index 0 returns the empty polygon; an index past the last strip returns the unsliced outer
    ''' polygon.
    ''' </summary>
    Friend Function getSlicedPolygon(ByVal i As Integer) As sPolygonCl
        If i <= slicedPolygons.Count - 1 Then
            Return slicedPolygons.Item(i)
        Else
            Return polygons.Item(1)
        End If
    End Function

    ''' <summary>
    ''' Adds an island to basePolygon as a second closed ring of links within the same vertex list.
    ''' For example, with outer vertices 1..4 (lmn = 5) and island points polX(1..3) (lmd = 4), a
    ''' copy of vertex 1 goes to index 5 between 4 and 1. The island takes 6, 7 and 8, and index 9
    ''' repeats its first point, closing the ring 6-7-8-9-6.
    ''' </summary>
    Private Function appendPolygon(ByRef basePolygon As sPolygonCl, ByVal polX() As Double, ByVal polY() As Double) As sPolygonCl
        ' appends a polygon given by arrays polX(0..n), polY(0..n) into the polygon basePolygon...
        Dim lmn As Integer = basePolygon.vertex.Count
        Dim lmd As Integer = polX.GetUpperBound(0) + 1
        ' Vertex 1's linkPrev gives the last vertex of the outer ring before it is rewired.
        Dim lastOuter As Integer = basePolygon.vertex(1).linkPrev
        Dim lewmaNext As sNodeCl = basePolygon.vertex(1).clone
        lewmaNext.linkNext = 1
        lewmaNext.linkPrev = lastOuter
        basePolygon.vertex(1).linkPrev = lmn
        basePolygon.vertex.Add(lewmaNext)
        basePolygon.vertex(lastOuter).linkNext = lmn
        For jh As Integer = 1 To lmd - 1
            Dim thisRank As Integer = lmn + jh
            Dim lemwa As New sNodeCl With {.x = polX(jh), .y = polY(jh), .linkPrev = thisRank - 1, .linkNext = thisRank + 1}
            basePolygon.vertex.Add(lemwa)
        Next
        ' These two lines close the island chain by routing it through the repeated first point
        ' added next.
        basePolygon.vertex(lmn + lmd - 1).linkNext = lmn + lmd
        basePolygon.vertex(lmn + 1).linkPrev = lmn + lmd
        Dim lewmaLast As New sNodeCl With {.x = polX(1), .y = polY(1), .linkPrev = lmn + lmd - 1, .linkNext = lmn + 1, .linkNextIsInactive = True}
        basePolygon.vertex.Add(lewmaLast)
        basePolygon.reCalc()
        Return basePolygon
    End Function

    Private Function slicePolygon() As List(Of sNodeCl)
        ' returns a list of new vertices if polygon is to be sliced
        Dim y1, y2 As Double
        Dim tom2, tom1 As New sNodeCl
        ' Without an outer polygon at index 1 there is nothing to slice.
        If Me.polygons.Count < 2 Then
            Return Nothing
        End If

        tom1 = Me.armin(Me.polygons.Item(1).vertex)
        tom2 = Me.armax(Me.polygons.Item(1).vertex)

        Dim jMinus As Integer
        Dim locklish As Double

        If Math.Abs(klish) > 0.0000001 Then locklish = klish Else locklish = 0.0000001
        ' The intercept range spans the bounding box. For a positive slope, the lowest line passes
        ' the corner (max x, min y) and the highest passes (min x, max y); for a negative slope,
        ' the corners are (min x, min y) and (max x, max y).
        If locklish > 0 Then
            y1 = tom1.y - locklish * tom2.x
            y2 = tom2.y - locklish * tom1.x
        Else
            y1 = tom1.y - locklish * tom1.x
            y2 = tom2.y - locklish * tom2.x
        End If
        Dim skoinoi As New Pen(Color.Green, 0)
        Dim aRanks As Integer, neoB As Integer
        Dim newvertices As New List(Of sNodeCl)
        Dim nomh As sNodeCl = New sNodeCl
        newvertices.Add(nomh)
        Dim sigx As New sNodeCl
        Dim migfinity As sPolygonCl
        migfinity = polygons.Item(1).clone
        ' sameDir tells getXarray/getYarray whether each island turns the same way as the outer
        ' boundary.
        Dim dir As Boolean = polygons(1).isClockwise()
        For poly = 2 To polygons.Count - 1
            Dim isclockwise = polygons(poly).isClockwise()
            Dim sameDir = dir = isclockwise
            Me.appendPolygon(migfinity, polygons(poly).getXarray(sameDir), polygons(poly).getYarray(sameDir))
        Next

        Dim dek As Integer = 0
        ' Copies keep their original indices (newvertices(ja) is vertex ja), so the copied link
        ' values stay valid.
        For ja As Integer = 1 To migfinity.vertex.Count - 1
            dek += 1
            newvertices.Add(migfinity.vertex(ja).clone)
            newvertices(dek).isKorufh = True
        Next
        aRanks = dek
        ' The intercept step is spacing/cos(atan(slope)), giving perpendicular spacing; for slope
        ' 1 and spacing 5 the step is about 7.07.
        For yy As Double = y1 To y2 Step spacing / Math.Cos(Math.Atan(locklish))
            neoB = dek + 1
            For jh As Integer = 1 To migfinity.vertex.Count - 1
                ' The edge is followed through newvertices rather than migfinity so that links
                ' stay within the list being built.
                sigx = tomh(locklish, yy, newvertices(jh), newvertices(newvertices(jh).linkNext))
                If Not sigx.name = "True" Then

                Else
                    dek += 1
                    ' A crossing remembers the edge it lies on (linkPrev = start vertex) for the
                    ' rewiring pass below.
                    sigx.linkPrev = jh
                    sigx.linkNext = newvertices(jh).linkNext
                    newvertices.Add(sigx.clone)
                End If
            Next
            ' dek - neoB is odd when this line made an even, nonzero number of crossings; sorted
            ' by x, these pair up as entry/exit chords. With no crossings the value is -1 and
            ' nothing is removed.
            If (dek - neoB) Mod 2 = 1 Then
                Me.sort(newvertices, neoB, dek)
                For jh As Integer = neoB To dek Step 2
                    newvertices(jh).sidelinkTo = jh + 1
                    newvertices(jh + 1).sidelinkTo = jh
                Next
            Else
                ' An odd crossing count cannot be paired, so every node this line added is
                ' dropped.
                newvertices.RemoveRange(neoB, newvertices.Count - neoB)
                dek = neoB - 1
            End If
        Next

        ' Splices each edge's crossings between vertex ja and its old next vertex. Crossings were
        ' added line by line in rising intercept order, so within one edge they are ordered by
        ' position along it.
        For ja As Integer = 1 To aRanks
            Dim array1(dek) As Integer, count As Integer = 0
            For jh As Integer = aRanks + 1 To dek
                If newvertices(jh).linkPrev = ja Then
                    count += 1
                    array1(count) = jh
                End If
            Next

            ' Only the first two crossings are compared: if the earlier-found one is nearer ja,
            ' the chain runs in found order, otherwise reversed.
            If count > 1 Then
                Dim a As Double, b As Double
                a = Distance(newvertices(array1(1)), newvertices(ja))
                b = Distance(newvertices(array1(2)), newvertices(ja))
                If a < b Then
                    jMinus = 1
                Else
                    jMinus = -1
                End If
            Else
                jMinus = 0
            End If

            Select Case jMinus
                Case 0
                    If count = 1 Then
                        newvertices(array1(1)).linkNext = newvertices(ja).linkNext
                        newvertices(newvertices(ja).linkNext).linkPrev = array1(1)
                        newvertices(ja).linkNext = array1(1)
                    End If
                ' The last crossing keeps the linkNext it got at insertion (the old next vertex),
                ' so only the inner links and the two ends need setting.
                Case 1
                    For jh As Integer = 1 To count - 1
                        newvertices(array1(jh)).linkNext = array1(jh + 1)
                    Next
                    For jh As Integer = 2 To count
                        newvertices(array1(jh)).linkPrev = array1(jh - 1)
                    Next
                    newvertices(newvertices(ja).linkNext).linkPrev = array1(count)
                    newvertices(ja).linkNext = array1(1)
                Case -1
                    For jh As Integer = 2 To count
                        newvertices(array1(jh)).linkNext = array1(jh - 1)
                    Next
                    For jh As Integer = 1 To count - 1
                        newvertices(array1(jh)).linkPrev = array1(jh + 1)
                    Next
                    newvertices(newvertices(ja).linkNext).linkPrev = array1(1)
                    newvertices(ja).linkNext = array1(count)
            End Select
        Next
        skoinoi.Dispose()
        Return newvertices
    End Function

    Private Sub populateSlicedPolygonArray()
        ' populates array sliced polygons;
        If Me.shmeiaTomhs Is Nothing Then Return
        If Me.shmeiaTomhs.Count <= 1 Then Return
        ' This local list replaces the field only at the end, so an early return keeps the
        ' previous strips.
        Dim slicedPolygons As New List(Of sPolygonCl)
        Dim locPol As sPolygonCl
        Dim polyNo As Integer
        locPol = New sPolygonCl()
        slicedPolygons.Add(locPol)
        polyNo = 0
        Dim i1 As Integer = 1
        Dim i1end As Integer = 1
        ' usedTimes limits how often a node may be entered; index 0 is set high so it is never
        ' used.
        Me.shmeiaTomhs(0).usedTimes = 1000
        For jh As Integer = 1 To Me.shmeiaTomhs.Count - 1
            Me.shmeiaTomhs(jh).usedTimes = 0
        Next
        Dim bstart As Integer = 0
        Dim flag As Boolean = False
        Dim fInside As Boolean = False
        Dim overSides As Integer = 1
        ' Each trace starts from a node on the outer ring, stepping i1 along linkNext from vertex
        ' 1 until it returns there. Island rings are entered only through chords.
        Do While Not flag
            bstart = i1
            fInside = False

            Dim localVertices As New List(Of Double)
            Dim localNodes As New List(Of Double)
            localVertices.Add(0)
            localNodes.Add(0)
            Dim ka As Integer = 1
            Dim bnext As Integer
            Dim flagSidelink As Boolean = False
            bnext = i1
            localVertices.Add(shmeiaTomhs(i1).x)
            localNodes.Add(shmeiaTomhs(i1).y)
            bnext = shmeiaTomhs(i1).linkNext
            ' The node two steps before vertex 1 may be entered twice; every other node only once.
            If bnext = shmeiaTomhs(shmeiaTomhs(i1end).linkPrev).linkPrev Then
                overSides = 2
            Else
                overSides = 1
            End If
            If shmeiaTomhs(bnext).usedTimes < overSides Then
                Do While Not fInside
                    ka += 1
                    localVertices.Add(shmeiaTomhs(bnext).x)
                    localNodes.Add(shmeiaTomhs(bnext).y)
                    ' At a chord node reached along the boundary, the trace crosses to its partner
                    ' if the pairing is mutual. After crossing, it continues along the boundary,
                    ' which walks one strip outline.
                    If shmeiaTomhs(bnext).sidelinkTo = 0 Then
                        bnext = shmeiaTomhs(bnext).linkNext
                        flagSidelink = False
                    Else
                        If flagSidelink Then
                            bnext = shmeiaTomhs(bnext).linkNext
                            flagSidelink = False
                        Else
                            If shmeiaTomhs(shmeiaTomhs(bnext).sidelinkTo).sidelinkTo = bnext Then
                                bnext = shmeiaTomhs(bnext).sidelinkTo
                                flagSidelink = True
                            Else
                                bnext = shmeiaTomhs(bnext).linkNext
                                flagSidelink = False
                            End If
                        End If
                    End If
                    shmeiaTomhs(bnext).usedTimes = shmeiaTomhs(bnext).usedTimes + 1
                    If bnext = bstart Then fInside = True
                    ' The count guard stops a trace that never returns to its start.
                    If ka > 10000 Then fInside = True
                Loop
            End If
            ' A trace needs at least three points, and pieces whose area does not exceed 1e-6 are
            ' discarded.
            If ka > 2 Then
                Dim locpolly As New sPolygonCl
                locpolly = New sPolygonCl(localVertices.ToArray, localNodes.ToArray)
                If locpolly.area > 0.000001 Then
                    polyNo = polyNo + 1
                    slicedPolygons.Add(locpolly)
                End If
            End If
            i1 = Me.shmeiaTomhs(i1).linkNext
            If i1 = i1end Then flag = True
        Loop
        Me.slicedPolygons = slicedPolygons
    End Sub

    ''' <summary>
    ''' Returns the componentwise maximum over indices 1 onward, a bounding-box corner that need not
    ''' be a vertex; armin does the same with the minimum.
    ''' </summary>
    Function armax(ByVal p As List(Of sNodeCl)) As sNodeCl
        Dim tom As New sNodeCl
        tom.x = p(1).x
        tom.y = p(1).y
        For j As Integer = 2 To p.Count - 1
            tom.x = Math.Max(tom.x, p(j).x)
            tom.y = Math.Max(tom.y, p(j).y)
        Next
        Return tom
    End Function

    Function armin(ByVal p As List(Of sNodeCl)) As sNodeCl
        Dim tom As New sNodeCl
        tom.x = p(1).x
        tom.y = p(1).y
        For j As Integer = 2 To p.Count - 1
            tom.x = Math.Min(tom.x, p(j).x)
            tom.y = Math.Min(tom.y, p(j).y)
        Next
        Return tom
    End Function

    ''' <summary>
    ''' With slope nonzero and intercept left at zero, the test holds exactly when w.x lies between
    ''' p.x and q.x.
    ''' </summary>
    Private Function isin(ByVal p As sNodeCl, ByVal q As sNodeCl, ByVal w As sNodeCl) As Boolean
        Dim slope As Double = (p.y - q.y) / (p.x - q.x)
        Dim imin, imax, ymin, intercept As Double

        imin = slope * p.x + intercept
        imax = slope * q.x + intercept
        ymin = slope * w.x + intercept
        If ymin <= Math.Max(imin, imax) And ymin >= Math.Min(imin, imax) Then Return True Else Return False
    End Function

    ''' <summary>
    ''' Exchange sort ascending by x over s..k inclusive; for a non-vertical line, x order is order
    ''' along the line.
    ''' </summary>
    Private Sub sort(ByVal p As List(Of sNodeCl), ByVal s As Integer, ByVal k As Integer)
        ' sorts the items p(s) .. p(k) according to x
        For ja As Integer = s To k
            For jh As Integer = ja + 1 To k
                If p(ja).x > p(jh).x Then
                    Swap(p(ja), p(jh))
                End If
            Next
        Next
    End Sub

    Private Function Swap(Of T)(ByRef a As T, ByRef b As T) As T
        Dim temp As T = a
        a = b
        b = temp
    End Function

    ''' <summary>
    ''' Intersects the line y = l*x + g with segment p1-p2 and marks a hit by setting name to
    ''' "True"; the caller tests for that exact text.
    ''' </summary>
    Private Function tomh(ByVal l As Double, ByVal g As Double, ByVal p1 As sNodeCl, ByVal p2 As sNodeCl) As sNodeCl
        Dim nomh As New sNodeCl
        nomh.name = "false"
        ' A vertical segment takes the line's y at that x and checks it lies within the segment's
        ' y range.
        If p2.x = p1.x Then
            nomh.x = p2.x
            nomh.y = l * nomh.x + g
            If nomh.y <= Math.Max(p2.y, p1.y) And nomh.y >= Math.Min(p2.y, p1.y) Then
                nomh.name = "True"
                Return nomh
            Else
                nomh.name = "False"
                Return nomh
            End If
        End If
        Dim m As Double
        m = (p2.y - p1.y) / (p2.x - p1.x)
        If l = m Then
            nomh.name = "False"
            Return nomh
        End If
        ' A horizontal segment solves l*x + g = p1.y; l is never zero here because of the slope
        ' clamp.
        If m = 0 Then
            nomh.x = (p1.y - g) / l
            nomh.y = p2.y
            If nomh.x <= Math.Max(p2.x, p1.x) And nomh.x >= Math.Min(p2.x, p1.x) Then
                nomh.name = "True"
                Return nomh
            Else
                nomh.name = "False"
                Return nomh
            End If
        End If
        ' Solves l*x + g = m*(x - p1.x) + p1.y. For l = 1, g = 0 and segment (0,2)-(2,0), m = -1
        ' gives x = 2/2 = 1 and y = 1, a hit.
        nomh.x = (p1.y - g - m * p1.x) / (l - m)
        nomh.y = l * nomh.x + g
        If isin(p1, p2, nomh) Then
            nomh.name = "True"
        Else
            nomh.name = "False"
        End If
        Return nomh
    End Function

    Private Function Distance(ByRef p1 As sNodeCl, ByRef p2 As sNodeCl) As Double
        Distance = Math.Sqrt((p2.x - p1.x) ^ 2 + (p2.y - p1.y) ^ 2)
    End Function
End Class
End Namespace
