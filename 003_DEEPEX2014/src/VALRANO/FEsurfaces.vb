' Holds a surface as a polyline whose vertices each carry a left level yL and a right level yR, so
' a vertical step sits at a single x. Segment i runs from (x(i), yR(i)) to (x(i+1), yL(i+1)).
' getY, getLine, getSegment and the above, below and on tests walk the x list in order to find the
' segment or vertex under a query x. With UseRayCast set, those tests instead close the vertices
' down to ModelBot into a polygon and count ray crossings. CheckcorectedMesh sets a finer element
' size where two surfaces come close, and getCorrectedMesh feeds that size to AddinMesh.
Namespace DEEPEX2014
Public Class FEsurfaces
    ''' <summary>
    ''' x, yL and yR are parallel lists read at the same index, so every insert or reorder moves all
    ''' three together. The segment searches expect x in ascending order, which SortX produces.
    ''' </summary>
    Public x As New List(Of Double)
    Public yL As New List(Of Double)
    Public yR As New List(Of Double)
    ''' <summary>
    ''' Element size that getCorrectedMesh returns for x between xmeshi and xmeshF while
    ''' hascorectedMesh is True; CheckcorectedMesh sets all four.
    ''' </summary>
    Public CorrectedMesh As Double
    Public xmeshi As Double 'first value above corrected Mesh
    Public xmeshF As Double 'last value under which corrected mesh is used
    Public hascorectedMesh As Boolean = False
    ''' <summary>
    ''' When True, the above, below and on tests use the ray-cast polygon instead of interpolating
    ''' along the segments.
    ''' </summary>
    Public UseRayCast As Boolean = False
    ''' <summary>
    ''' Level the ray-cast polygon is closed down to; ray-cast tests treat points below it as
    ''' outside.
    ''' </summary>
    Public ModelBot As Double = 0
    ''' <summary>
    ''' Shared tolerance for the ray-cast bounding-box check and for PointOnSegment.
    ''' </summary>
    Dim tol_RayCast As Double = 0.00000001

    ''' <summary>
    ''' Appends at the end with no order check, so points added out of order need SortX before the
    ''' segment searches can find them.
    ''' </summary>
    Public Sub addPoint(ByVal x As Double, ByVal yL As Double, ByVal yR As Double)
        Me.x.Add(Math.Round(x, 8))
        Me.yL.Add(Math.Round(yL, 8))
        Me.yR.Add(Math.Round(yR, 8))
    End Sub
    ''' <summary>
    ''' Inserts a vertex in order only when xo lies strictly inside an existing segment. An xo equal
    ''' to a vertex, an xo outside x(0)..x(last), or a list with fewer than two points leaves the
    ''' lists unchanged. Unlike addPoint, the values are stored unrounded. Example: with x = 0, 5,
    ''' 10, xo = 7 goes in at index 2.
    ''' </summary>
    Public Sub addPointAndPosition(ByVal xo As Double, ByVal yL As Double, ByVal yR As Double)
        For i = 0 To x.Count - 2
            If xo = x(i) Then Exit Sub
            If xo = x(i + 1) Then Exit Sub
            If (xo > x(i) And xo < x(i + 1)) Then
                x.Insert(i + 1, xo)
                Me.yL.Insert(i + 1, yL)
                Me.yR.Insert(i + 1, yR)
                Exit For
            End If
        Next i
    End Sub
    ''' <summary>
    ''' The segment searches only match pairs with x(i) &lt; x(i+1), so they cannot see a decreasing
    ''' run until SortX reorders it.
    ''' </summary>
    Function CheckIfBiDirectionalDefinition() As Boolean
        'returns True if the x input decreases anywhere
        For ii = 1 To x.Count - 1
            If x(ii) < x(ii - 1) Then Return True
        Next
        Return False
    End Function
    Public Sub addPointAndPositionKeepTop(xo, yL, yR)
    End Sub
    ''' <summary>
    ''' Splits the segment around xo without changing the surface's shape, under the same skip rules
    ''' as the overload above.
    ''' </summary>
    Public Sub addPointAndPosition(ByVal xo As Double)
        For i = 0 To x.Count - 2
            If xo = x(i) Then Exit Sub
            If xo = x(i + 1) Then Exit Sub
            If (xo > x(i) And xo < x(i + 1)) Then
                ' The new vertex takes the level interpolated at xo along the segment on both sides.
                ' For example yR(i)=2 and yL(i+1)=4 give 3 when xo is at the midpoint.
                Dim yMid As Double = yR(i) + (yL(i + 1) - yR(i)) * (xo - x(i)) / (x(i + 1) - x(i))
                x.Insert(i + 1, xo)
                yL.Insert(i + 1, yMid)
                yR.Insert(i + 1, yMid)
                Exit For
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Returns True when (xp, yp) is on or above the surface, comparing levels rounded to 4
    ''' decimals. For example, yp 2.99996 against a level of 3.00001 rounds to 3.0000 on both sides
    ''' and counts as on. At a vertex, side 0 reads yL and any other value reads yR.
    ''' </summary>
    Function isaboveOrOnSurface(ByVal xp As Double, ByVal yp As Double, Optional ByVal side As Integer = 0)
        If UseRayCast Then
            ' isbellow_Raycast is False on the surface and outside the polygon's bounding box, so
            ' those points come back True here.
            Return Not isbellow_Raycast(xp, yp)
        End If
        Dim i As Integer
        Dim yi As Double
        For i = 0 To x.Count - 2
            If xp > x(i) And xp < x(i + 1) Then
                yi = yR(i) + ((yL(i + 1) - yR(i)) * (xp - x(i)) / (x(i + 1) - x(i)))
                If Math.Round(yp, 4) >= Math.Round(yi, 4) Then Return True
                Return False
            ElseIf xp = x(i) Then
                If side = 0 Then
                    yi = yL(i)
                Else
                    yi = yR(i)
                End If
                If Math.Round(yp, 4) >= Math.Round(yi, 4) Then Return True
                Return False
            ElseIf xp = x(i + 1) Then
                If side = 0 Then
                    yi = yL(i + 1)
                Else
                    yi = yR(i + 1)
                End If
                ' A step drawn as two vertices at one x (a gravity wall's face): a point on it is on the surface.
                If i + 2 < x.Count AndAlso x(i + 2) = xp Then yi = Math.Min(yi, yL(i + 2))
                If Math.Round(yp, 4) >= Math.Round(yi, 4) Then Return True
                Return False

            End If
        Next i
        ' Reached when xp lies outside x(0)..x(last) or when the surface has fewer than two
        ' vertices: a message box is shown and 0 is returned.
        MsgBox("outside boundaries!!!!")
        Return 0
    End Function
    ''' <summary>
    ''' Tests for strictly above, at 4-decimal rounding. side 2 compares with the higher of yL and
    ''' yR at a vertex, so a point must clear the top of a step; side values other than 0, 1 and 2
    ''' leave yi at 0.
    ''' </summary>
    Function isabove(ByVal xp, ByVal yp, Optional ByVal side = 0)
        If UseRayCast Then
            ' Negating isBellowOrOnSurface_Raycast makes points on the surface False and points
            ' outside its bounding box True.
            Return Not isBellowOrOnSurface_Raycast(xp, yp)
        End If

        Dim i As Integer
        Dim yi As Double
        For i = 0 To x.Count - 2
            If xp > x(i) And xp < x(i + 1) Then
                yi = yR(i) + ((yL(i + 1) - yR(i)) * (xp - x(i)) / (x(i + 1) - x(i)))
                If Math.Round(yp, 4) > Math.Round(yi, 4) Then Return True
                Return False
            ElseIf xp = x(i) Then
                If side = 0 Then
                    yi = yL(i)
                ElseIf side = 1 Then
                    yi = yR(i)
                ElseIf side = 2 Then
                    yi = Math.Max(yL(i), yR(i))
                End If
                If Math.Round(yp, 4) > Math.Round(yi, 4) Then Return True
                Return False
            ElseIf xp = x(i + 1) Then
                If side = 0 Then
                    yi = yL(i + 1)
                ElseIf side = 1 Then
                    yi = yR(i + 1)
                ElseIf side = 2 Then
                    yi = Math.Max(yL(i + 1), yR(i + 1))
                End If
                If Math.Round(yp, 4) > Math.Round(yi, 4) Then Return True
                Return False

            End If
        Next i
        MsgBox("outside boundaries!!!!")
        Return 0
    End Function
    ''' <summary>
    ''' Tests for on or below, at 4-decimal rounding. side 2 uses the higher level at a step, so any
    ''' point along the vertical face counts as on or below.
    ''' </summary>
    Function isbelowOrOnSurface(ByVal xp, ByVal yp, Optional ByVal side = 0)
        If UseRayCast Then
            Return isBellowOrOnSurface_Raycast(xp, yp)
        End If
        Dim i As Integer
        Dim yi As Double
        For i = 0 To x.Count - 2
            If xp > x(i) And xp < x(i + 1) Then
                yi = yR(i) + ((yL(i + 1) - yR(i)) * (xp - x(i)) / (x(i + 1) - x(i)))
                If Math.Round(yp, 4) <= Math.Round(yi, 4) Then Return True
                Return False

            ElseIf xp = x(i) Then
                If side = 0 Then
                    yi = yL(i)
                ElseIf side = 1 Then
                    yi = yR(i)
                ElseIf side = 2 Then
                    yi = Math.Max(yR(i), yL(i))
                End If
                If Math.Round(yp, 4) <= Math.Round(yi, 4) Then Return True
                Return False
            ElseIf xp = x(i + 1) Then
                If side = 0 Then
                    yi = yL(i + 1)
                ElseIf side = 1 Then
                    yi = yR(i + 1)
                ElseIf side = 2 Then
                    yi = Math.Max(yL(i + 1), yR(i + 1))
                End If
                If Math.Round(yp, 4) <= Math.Round(yi, 4) Then Return True
                Return False
            End If
        Next i
        MsgBox("outside boundaries!!!!")
        Return 0
    End Function
    ''' <summary>
    ''' The interpolating path tests equality at 4 decimals. The ray-cast path uses PointOnSegment
    ''' with the far tighter tol_RayCast, so the two modes can disagree on points slightly off the
    ''' line.
    ''' </summary>
    Function isonSurface(ByVal xp, ByVal yp, Optional ByVal side = 0)
        If UseRayCast Then
            Return isonSurface_Raycast(xp, yp)
        End If
        Dim i As Integer
        Dim yi As Double
        For i = 0 To x.Count - 2
            If xp > x(i) And xp < x(i + 1) Then
                yi = yR(i) + ((yL(i + 1) - yR(i)) * (xp - x(i)) / (x(i + 1) - x(i)))
                If Math.Round(yp, 4) = Math.Round(yi, 4) Then Return True
                Return False
            ElseIf xp = x(i) Then
                If side = 0 Then
                    yi = yL(i)
                Else
                    yi = yR(i)
                End If
                If Math.Round(yp, 4) = Math.Round(yi, 4) Then Return True
                Return False
            ElseIf xp = x(i + 1) Then
                If side = 0 Then
                    yi = yL(i + 1)
                Else
                    yi = yR(i + 1)
                End If
                If Math.Round(yp, 4) = Math.Round(yi, 4) Then Return True
                Return False
            End If
        Next i
        MsgBox("outside boundaries!!!!")
        Return 0
    End Function
    ''' <summary>
    ''' At a vertex either level matches, so both the top and the foot of a step count as on the
    ''' surface without choosing a side. Points partway up the step face match only in the ray-cast
    ''' path.
    ''' </summary>
    Function isonSurfaceBothSides(ByVal xp, ByVal yp)
        If UseRayCast Then
            Return isonSurface_Raycast(xp, yp)
        End If
        Dim i As Integer
        Dim yi As Double
        For i = 0 To x.Count - 2
            If xp > x(i) And xp < x(i + 1) Then
                yi = yR(i) + ((yL(i + 1) - yR(i)) * (xp - x(i)) / (x(i + 1) - x(i)))
                If Math.Round(yp, 4) = Math.Round(yi, 4) Then Return True
                Return False
            ElseIf xp = x(i) Then
                If Math.Round(yp, 4) = Math.Round(yL(i), 4) Then Return True
                If Math.Round(yp, 4) = Math.Round(yR(i), 4) Then Return True
                Return False
            ElseIf xp = x(i + 1) Then
                If Math.Round(yp, 4) = Math.Round(yL(i + 1), 4) Then Return True
                If Math.Round(yp, 4) = Math.Round(yR(i + 1), 4) Then Return True
                Return False
            End If
        Next i
        MsgBox("outside boundaries!!!!")
        Return 0

    End Function
    ''' <summary>
    ''' Unlike the other tests, this one compares levels without rounding. So yp 2.99999 under a
    ''' level of 3 is below here, although isonSurface would treat it as on.
    ''' </summary>
    Function isbelow(ByVal xp, ByVal yp, Optional ByVal side = 0)
        If UseRayCast Then
            Return isbellow_Raycast(xp, yp)
        End If
        Dim i As Integer
        Dim yi As Double
        For i = 0 To x.Count - 2
            If xp > x(i) And xp < x(i + 1) Then
                yi = yR(i) + ((yL(i + 1) - yR(i)) * (xp - x(i)) / (x(i + 1) - x(i)))
                If yp < yi Then Return True
                Return False
            ElseIf xp = x(i) Then
                If side = 0 Then
                    yi = yL(i)
                Else
                    yi = yR(i)
                End If
                If yp < yi Then Return True
                Return False
            ElseIf xp = x(i + 1) Then
                If side = 0 Then
                    yi = yL(i + 1)
                Else
                    yi = yR(i + 1)
                End If
                If yp < yi Then Return True
                Return False
            End If
        Next i

        MsgBox("outside boundaries!!!!")
        Return 0
    End Function


    ''' <summary>
    ''' Returns True when the point is on the surface or inside the region between it and ModelBot.
    ''' Example: a flat surface from (0, 5) to (10, 5) with ModelBot 0 closes to that rectangle.
    ''' From (5, 2), a ray to +x crosses only the edge at x = 10, so the result is True.
    ''' </summary>
    Function isBellowOrOnSurface_Raycast(ByRef xp As Double, ByRef yp As Double) As Boolean
        Dim tol As Double = tol_RayCast

        Dim Xlist As New List(Of Double)
        Dim Ylist As New List(Of Double)
        Dim n As Integer
        ' A vertex whose levels agree within 1e-6 gives one polygon point. A step gives two points
        ' at the same x, yL then yR, so the step face becomes a vertical edge.
        For i = 0 To Me.x.Count - 1
            If Math.Abs(Me.yL(i) - Me.yR(i)) < 0.000001 Then
                Xlist.Add(Me.x(i))
                Ylist.Add(Me.yL(i))
            Else
                Xlist.Add(Me.x(i))
                Ylist.Add(Me.yL(i))
                Xlist.Add(Me.x(i))
                Ylist.Add(Me.yR(i))
            End If
        Next
        n = Math.Min(Xlist.Count, Ylist.Count)
        ' Fewer than three points cannot enclose an area, so the point is reported as not below.
        If n < 3 Then Return False

        Dim xmin As Double = Xlist(0)
        Dim xmax As Double = Xlist(0)
        Dim ymin As Double = Ylist(0)
        Dim ymax As Double = Ylist(0)

        For i = 1 To n - 1
            If Xlist(i) < xmin Then xmin = Xlist(i)
            If Xlist(i) > xmax Then xmax = Xlist(i)
            If Ylist(i) < ymin Then ymin = Ylist(i)
            If Ylist(i) > ymax Then ymax = Ylist(i)
        Next

        ' The closing points run from xmax back to xmin along ModelBot. ymin is replaced by
        ' ModelBot for the box check below.
        Xlist.Add(xmax)
        Ylist.Add(Me.ModelBot)
        Xlist.Add(xmin)
        Ylist.Add(Me.ModelBot)
        ymin = Me.ModelBot
        n = Math.Min(Xlist.Count, Ylist.Count)


        ' Points outside the box, widened by tol, are rejected before any crossing count.
        If xp < xmin - tol Then Return False
        If xp > xmax + tol Then Return False
        If yp < ymin - tol Then Return False
        If yp > ymax + tol Then Return False

        ' Boundary points are settled here, because the crossing count alone is ambiguous exactly
        ' on an edge.
        If isonSurface_Raycast(xp, yp) Then Return True

        Dim inside As Boolean = False
        Dim j As Integer = n - 1
        ' Even-odd rule: j trails i, so the first pass tests the closing edge from the last point
        ' to the first. Each edge crossed by the ray to +x flips inside.
        For i = 0 To n - 1
            Dim xi As Double = Xlist(i) : Dim yi As Double = Ylist(i)
            Dim xj As Double = Xlist(j) : Dim yj As Double = Ylist(j)
            ' The first test needs yi and yj on opposite sides of yp. This skips horizontal edges,
            ' and AndAlso keeps yj - yi from being 0 in the division.
            Dim intersect As Boolean = ((yi > yp) <> (yj > yp)) AndAlso (xp < (xj - xi) * (yp - yi) / (yj - yi) + xi)
            If intersect Then inside = Not inside
            j = i
        Next
        Return inside
    End Function
    ''' <summary>
    ''' Tests each consecutive pair of the expanded vertex list, step faces included, with
    ''' PointOnSegment. The closing edges along ModelBot are not tested, and an empty or
    ''' single-point list gives False.
    ''' </summary>
    Public Function isonSurface_Raycast(ByRef xp As Double, ByRef yp As Double) As Boolean
        Dim tol As Double = tol_RayCast

        Dim Xlist As New List(Of Double)
        Dim Ylist As New List(Of Double)
        Dim n As Integer
        For i = 0 To Me.x.Count - 1
            If Math.Abs(Me.yL(i) - Me.yR(i)) < 0.000001 Then
                Xlist.Add(Me.x(i))
                Ylist.Add(Me.yL(i))
            Else
                Xlist.Add(Me.x(i))
                Ylist.Add(Me.yL(i))
                Xlist.Add(Me.x(i))
                Ylist.Add(Me.yR(i))
            End If
        Next
        n = Math.Min(Xlist.Count, Ylist.Count)

        For i = 0 To n - 2
            If PointOnSegment(Xlist(i), Ylist(i), Xlist(i + 1), Ylist(i + 1), xp, yp, tol) Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Tests for strictly inside the region between the surface and ModelBot. It uses the same
    ''' polygon and crossing count as isBellowOrOnSurface_Raycast, but points on the surface return
    ''' False.
    ''' </summary>
    Public Function isbellow_Raycast(ByRef xp As Double, ByRef yp As Double) As Boolean
        Dim tol As Double = tol_RayCast

        Dim Xlist As New List(Of Double)
        Dim Ylist As New List(Of Double)
        Dim n As Integer
        For i = 0 To Me.x.Count - 1
            If Math.Abs(Me.yL(i) - Me.yR(i)) < 0.000001 Then
                Xlist.Add(Me.x(i))
                Ylist.Add(Me.yL(i))
            Else
                Xlist.Add(Me.x(i))
                Ylist.Add(Me.yL(i))
                Xlist.Add(Me.x(i))
                Ylist.Add(Me.yR(i))
            End If
        Next
        n = Math.Min(Xlist.Count, Ylist.Count)

        ' Reads Xlist(0) directly, so the surface needs at least one vertex.
        Dim xmin As Double = Xlist(0)
        Dim xmax As Double = Xlist(0)
        Dim ymin As Double = Ylist(0)
        Dim ymax As Double = Ylist(0)

        For i = 1 To n - 1
            If Xlist(i) < xmin Then xmin = Xlist(i)
            If Xlist(i) > xmax Then xmax = Xlist(i)
            If Ylist(i) < ymin Then ymin = Ylist(i)
            If Ylist(i) > ymax Then ymax = Ylist(i)
        Next

        Xlist.Add(xmax)
        ' The polygon is closed at ModelBot, as in isBellowOrOnSurface_Raycast.
        ymin = Me.ModelBot
        Ylist.Add(ymin)
        Xlist.Add(xmin)
        Ylist.Add(ymin)
        n = Math.Min(Xlist.Count, Ylist.Count)


        If xp < xmin - tol Then Return False
        If xp > xmax + tol Then Return False
        If yp < ymin - tol Then Return False
        If yp > ymax + tol Then Return False

        ' Boundary points are excluded before the crossing count, so the result is strictly below.
        If isonSurface_Raycast(xp, yp) Then Return False

        Dim inside As Boolean = False
        Dim j As Integer = n - 1
        For i = 0 To n - 1
            Dim xi As Double = Xlist(i) : Dim yi As Double = Ylist(i)
            Dim xj As Double = Xlist(j) : Dim yj As Double = Ylist(j)
            Dim intersect As Boolean = ((yi > yp) <> (yj > yp)) AndAlso (xp < (xj - xi) * (yp - yi) / (yj - yi) + xi)
            If intersect Then inside = Not inside
            j = i
        Next
        Return inside
    End Function

    ''' <summary>
    ''' Runs a bounding-box test, then a collinearity test via the cross product, then checks that
    ''' the projection lies between the ends. The cross product is |AB| times the distance from P to
    ''' the line, so the allowed distance is epsilon / |AB|. For A (0, 0), B (10, 0) and epsilon
    ''' 1e-8, P (5, 1e-9) gives 1e-8 and passes, while P (5, 2e-9) fails.
    ''' </summary>
    Private Function PointOnSegment(ByVal ax As Double, ByVal ay As Double, ByVal bx As Double, ByVal by As Double, ByVal px As Double, ByVal py As Double, ByVal epsilon As Double) As Boolean
        If px < Math.Min(ax, bx) - epsilon OrElse px > Math.Max(ax, bx) + epsilon Then Return False
        If py < Math.Min(ay, by) - epsilon OrElse py > Math.Max(ay, by) + epsilon Then Return False
        Dim dx = bx - ax : Dim dy = by - ay : Dim vx = px - ax : Dim vy = py - ay
        Dim cross = dx * vy - dy * vx
        If Math.Abs(cross) > epsilon Then Return False
        Dim dot = vx * dx + vy * dy : If dot < -epsilon Then Return False
        Dim len2 = dx * dx + dy * dy : If dot > len2 + epsilon Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Intersects the chord (x1, y1)-(x2, y2) with the infinite line through the surface segment
    ''' under the chord's midpoint. It returns how far along the chord the crossing lies, from 0 at
    ''' (x1, y1) to 1 at (x2, y2). It returns -1 if the lines are parallel or the crossing falls
    ''' outside the chord. Example: chord (0, 0)-(0, 10) with segment (-5, 4)-(5, 4) meets at (0,
    ''' 4), giving 0.4.
    ''' </summary>
    Function getr(x1, y1, x2, y2, side)
        Dim xp = (x1 + x2) / 2
        Dim yp = (y1 + y2) / 2
        Dim x3, y3, x4, y4 As Double
        Me.getLine(xp, yp, x3, y3, x4, y4, side)
        ' If the midpoint is off the surface, getLine leaves all four coordinates at 0, this
        ' determinant is 0, and -1 comes back.
        If (x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4) = 0 Then Return -1
        Dim xr, yr As Double
        xr = ((x1 * y2 - y1 * x2) * (x3 - x4) - (x1 - x2) * (x3 * y4 - y3 * x4)) / ((x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4))
        yr = ((x1 * y2 - y1 * x2) * (y3 - y4) - (y1 - y2) * (x3 * y4 - y3 * x4)) / ((x1 - x2) * (y3 - y4) - (y1 - y2) * (x3 - x4))
        ' Only the chord's box is checked, at 5 decimals, so the crossing may lie beyond the ends
        ' of the surface segment.
        If Math.Round(xr, 5) >= Math.Round(Math.Min(x1, x2), 5) And Math.Round(xr, 5) <= Math.Round(Math.Max(x1, x2), 5) Then
            If Math.Round(yr, 5) >= Math.Round(Math.Min(y1, y2), 5) And Math.Round(yr, 5) <= Math.Round(Math.Max(y1, y2), 5) Then
                Return Math.Sqrt((xr - x1) ^ 2 + (yr - y1) ^ 2) / Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
            End If
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Returns the level of the surface at xp: interpolated inside a segment, and at a vertex yL
    ''' for side 0 or yR otherwise. Outside the x range it returns 0, without the message the tests
    ''' show.
    ''' </summary>
    Public Function getY(ByVal xp, Optional ByVal side = 0)


        Dim i As Integer
        Dim yi As Double
        For i = 0 To x.Count - 2
            If xp > x(i) And xp < x(i + 1) Then
                yi = yR(i) + ((yL(i + 1) - yR(i)) * (xp - x(i)) / (x(i + 1) - x(i)))
                Return yi
            ElseIf xp = x(i) Then
                If side = 0 Then
                    yi = yL(i)
                Else
                    yi = yR(i)
                End If
                Return yi
            ElseIf xp = x(i + 1) Then
                If side = 0 Then
                    yi = yL(i + 1)
                Else
                    yi = yR(i + 1)
                End If
                Return yi
            End If
        Next i
        Return 0
    End Function

    ''' <summary>
    ''' Writes each segment into the mesh. Its start (x(i), yR(i)) and end (x(i+1), yL(i+1)) go
    ''' through CheckIfExistingElseNewPoint with the element size from getCorrectedMesh, and a
    ''' MeshSegment joins the two returned indices. Adjacent segments meet at the same coordinates
    ''' only where yL and yR agree; at a step the two levels become separate points.
    ''' </summary>
    Public Sub AddinMesh(ByRef mesh As meshGMSH, ByVal meshD As Double)
        Dim imesh, imesh2 As Integer 'index of the point in the mesh
        Dim CorrMesh
        CorrMesh = meshD
        Dim i As Integer
        For i = 0 To x.Count - 2
            CorrMesh = getCorrectedMesh(x(i), meshD)
            imesh = mesh.CheckIfExistingElseNewPoint(x(i), yR(i), CorrMesh, True)
            CorrMesh = getCorrectedMesh(x(i + 1), meshD)
            imesh2 = mesh.CheckIfExistingElseNewPoint(x(i + 1), yL(i + 1), CorrMesh, True)
            mesh.addsegment(New DEEPEX2014.MeshSegment(mesh.points(imesh), mesh.points(imesh2)))
        Next i
    End Sub
    ''' <summary>
    ''' Returns the ends of the segment strictly containing xp, with start level yR(i) and end level
    ''' yL(i+1). At a vertex or outside the range, the ByRef outputs are left as passed in.
    ''' </summary>
    Public Sub getSegment(ByVal xp, ByVal yp, ByRef x1, ByRef x2, ByRef y1, ByRef y2)


        Dim i As Integer
        Dim yi As Double
        For i = 0 To x.Count - 2
            If xp > x(i) And xp < x(i + 1) Then
                yi = yR(i) + ((yL(i + 1) - yR(i)) * (xp - x(i)) / (x(i + 1) - x(i)))
                x1 = x(i)
                x2 = x(i + 1)
                y1 = yR(i)
                y2 = yL(i + 1)
                Exit For


            End If
        Next i

    End Sub
    ''' <summary>
    ''' Picks the segment under xp. At an interior vertex, side 0 gives the segment ending there and
    ''' any other side gives the one starting there. At the first or last vertex, the only adjacent
    ''' segment is used whatever the side. Outside the range, the outputs are left as passed in.
    ''' </summary>
    Public Sub getLine(ByVal xp, ByVal yp, ByRef x1, ByRef y1, ByRef x2, ByRef y2, ByVal side)
        Dim i As Integer
        For i = 0 To x.Count - 2
            If xp > x(i) And xp < x(i + 1) Then
                x1 = x(i)
                x2 = x(i + 1)
                y1 = yR(i)
                y2 = yL(i + 1)
                Exit For
            ElseIf xp = x(i) Then
                If i = 0 Or side = 1 Then
                    x1 = x(i)
                    x2 = x(i + 1)
                    y1 = yR(i)
                    y2 = yL(i + 1)

                Else
                    x1 = x(i - 1)
                    x2 = x(i)
                    y1 = yR(i - 1)
                    y2 = yL(i)
                End If
                Exit For
            ElseIf xp = x(i + 1) Then
                If (i + 1) = x.Count - 1 Or side = 0 Then
                    x1 = x(i)
                    x2 = x(i + 1)
                    y1 = yR(i)
                    y2 = yL(i + 1)
                Else
                    x1 = x(i + 1)
                    x2 = x(i + 2)
                    y1 = yR(i + 1)
                    y2 = yL(i + 2)
                End If
                Exit For
            End If
        Next i
    End Sub
    Public Sub AddInMeshol(ByVal mesh As meshGMSH, ByVal meshD As Double)
        Dim indexOld = mesh.points.Count

    End Sub
    ''' <summary>
    ''' Returns CorrectedMesh when a corrected range is set and x lies in xmeshi..xmeshF, compared
    ''' at 7 decimals; otherwise it returns meshd. Example: with the range 2 to 6, x = 4 gets
    ''' CorrectedMesh and x = 7 gets meshd.
    ''' </summary>
    Function getCorrectedMesh(ByVal x, ByVal meshd)
        If Me.hascorectedMesh Then
            If Math.Round(Me.xmeshi, 7) <= Math.Round(x, 7) And Math.Round(x, 7) <= Math.Round(Me.xmeshF, 7) Then
                Return Me.CorrectedMesh
            End If
        End If
        Return meshd
    End Function
    ''' <summary>
    ''' Appends the surface from x1 to x2 without clearing the lists. It adds x1 with its right
    ''' level, each vertex strictly between with its right level, then x2 with its left level. So a
    ''' step at either end contributes only the side facing the interval.
    ''' </summary>
    Public Sub getSurfaceSegment(x1 As Double, x2 As Double, ByRef xsuri As List(Of Double), ByRef ysuri As List(Of Double))
        xsuri.Add(x1)
        ysuri.Add(Me.getY(x1, 1))
        For ii = 0 To Me.x.Count - 1
            If Me.x(ii) > x1 And Me.x(ii) < x2 Then
                xsuri.Add(Me.x(ii))
                ysuri.Add(Me.getY(Me.x(ii), 1))
            End If
        Next
        xsuri.Add(x2)
        ysuri.Add(Me.getY(x2))
    End Sub
    ''' <summary>
    ''' Finds where this surface and another come within 5% of DistMax over the x range both cover.
    ''' When a start is found, it stores the start, end and element size on both surfaces. Both
    ''' levels are sampled: yL through getY(xi) and yR through getY(xi, 1).
    ''' </summary>
    Public Sub CheckcorectedMesh(ByVal surface, ByVal DistMax)
        Dim xl As Double = Math.Max(Me.x(0), surface.x(0))
        Dim xu As Double = Math.Min(Me.x(Me.x.Count - 1), surface.x(surface.x.count - 1))
        Dim Corr As Boolean = False
        Dim xi, yi1, yi2, yt1, yt2 As Double
        ' Takes 41 evenly spaced samples from xl to xu, ends included; with xl 0 and xu 20 the
        ' step is 0.5. The first close sample with a nonzero gap sets xmeshi and the size, then
        ' the loop stops.
        For i1 = 0 To 40
            xi = xl + i1 / 40 * (xu - xl)
            yi1 = Me.getY(xi)
            yi2 = surface.getY(xi)
            yt1 = Me.getY(xi, 1)
            yt2 = surface.getY(xi, 1)

            ' Close means within 5% of DistMax. Example: DistMax 10 gives 0.5, and a gap of 0.3
            ' gives an element size of 0.45. Each branch sizes from the gap it tests.
            If Math.Abs(yt1 - yt2) <= 0.05 * DistMax And Math.Round(Math.Abs(yt1 - yt2), 7) > 0 Then
                Me.xmeshi = xi
                Me.CorrectedMesh = 1.5 * Math.Abs(yt1 - yt2)
                Me.hascorectedMesh = True
                Corr = True
                Exit For
            End If
            If Math.Abs(yi1 - yi2) <= 0.05 * DistMax And Math.Round(Math.Abs(yi1 - yi2), 7) > 0 Then
                Me.xmeshi = xi
                Me.CorrectedMesh = 1.5 * Math.Abs(yi1 - yi2)
                Me.hascorectedMesh = True
                Corr = True
                Exit For
            End If

        Next
        ' Sets the end of the range to the last sample within 5% of DistMax. A zero gap counts
        ' here, and any sample that set xmeshi also passes, so xmeshF is at least xmeshi when Corr
        ' is True. This loop runs even when no start was found, so xmeshF can change while
        ' hascorectedMesh keeps its earlier value.
        For i1 = 0 To 40
            xi = xl + i1 / 40 * (xu - xl)
            yi1 = Me.getY(xi)
            yi2 = surface.getY(xi)
            yt1 = Me.getY(xi, 1)
            yt2 = surface.getY(xi, 1)
            If Math.Abs(yt1 - yt2) <= 0.05 * DistMax Then
                Me.xmeshF = xi
            End If
            If Math.Abs(yi1 - yi2) <= 0.05 * DistMax Then
                Me.xmeshF = xi
            End If
        Next
        ' The other surface gets the same range and size only when a start was found.
        If Corr Then
            surface.hascorectedMesh = Me.hascorectedMesh
            surface.CorrectedMesh = Me.CorrectedMesh
            surface.xmeshi = Me.xmeshi
            surface.xmeshF = Me.xmeshF
        End If
    End Sub

    ''' <summary>
    ''' Insertion sort on x that moves yL and yR with each x, so every vertex keeps its two levels.
    ''' Equal x values keep their order, so the two vertices of a step stay in place. Example: x =
    ''' 3, 1, 2 becomes 1, 2, 3.
    ''' </summary>
    Sub SortX()
        Dim i, j As Integer
        Dim x1 As Double
        Dim ySurf As Double, ySurf2 As Double
        For i = 1 To Me.x.Count - 1
            x1 = Me.x(i)
            ySurf = yL(i)
            ySurf2 = yR(i)
            For j = i - 1 To 0 Step -1
                ' Stops at the first earlier x not greater than x1, which keeps equal x values in
                ' their order.
                If Me.x(j) <= x1 Then Exit For
                Me.yL(j + 1) = Me.yL(j)
                Me.yR(j + 1) = Me.yR(j)
                Me.x(j + 1) = Me.x(j)
            Next j
            ' If the inner loop ran to the front without exiting, j ends at -1 and the held vertex
            ' goes to index 0.
            Me.yL(j + 1) = ySurf
            Me.yR(j + 1) = ySurf2
            Me.x(j + 1) = x1
        Next i


    End Sub
End Class
End Namespace
