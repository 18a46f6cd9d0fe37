' Models a 2D polyline entity as an ordered list of vertices, where each vertex's bulge describes
' the segment that starts at it, plus a closed flag. The class provides geometry queries such as
' bounds, area, centroid, length, containment and intersections, and builds new polylines through
' offsetting, splitting, cutting and hatching. Every method that changes vertices sets cacheDirty.
' render rebuilds polylinePath from the vertices and clears cacheDirty, and draw calls render
' first whenever the flag is set. getBoundBox also recomputes while the flag is set, but it does
' not clear the flag, so it keeps recomputing until the next render.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014.CalnotoCad
Public Class sPolylineType
    Inherits sEntityGeneric

    ''' <summary>
    ''' Modes for addSegment that control how an incoming line is joined to the current end of the
    ''' polyline; calcOffset passes the values 2 and 3 as literals.
    ''' </summary>
    Friend Const IMPORT_LINE_TYPE_ALL As Integer = 0
    Friend Const IMPORT_LINE_TYPE_ALL_IF_NEW As Integer = 1
    Friend Const IMPORT_LINE_TYPE_INTERSECT As Integer = 2
    Friend Const IMPORT_LINE_TYPE_INTERSECT_AND_CLOSE As Integer = 3

    Property elevation As Double
    Property extrusionHeight As Double
    Property vertex As List(Of sPolylineVertexType)
    Property closed As Boolean
    ''' <summary>
    ''' Built only by render and stroked by draw; it is stale whenever cacheDirty is True.
    ''' </summary>
    Property polylinePath As Drawing2D.GraphicsPath


    ''' <summary>
    ''' A new polyline starts open and empty, on layer "0" with colour "ByLayer".
    ''' </summary>
    Public Sub New()
        MyBase.New()
        elevation = 0
        extrusionHeight = 0
        vertex = New List(Of sPolylineVertexType)
        closed = False
        layer = "0"
        color = "ByLayer"
    End Sub

    Public Sub New(ByVal _layer As String, Optional ByVal _color As String = "ByLayer")
        MyBase.New()
        elevation = 0
        extrusionHeight = 0
        vertex = New List(Of sPolylineVertexType)
        closed = False
        layer = _layer
        color = _color
    End Sub


    ''' <summary>
    ''' Needs at least one vertex, because vertex(0) seeds the min/max scan. A cached box equal to
    ''' the default RectangleF is treated as not yet computed. Example: vertices (1,5) and (4,2)
    ''' give X=1, Y=2, Width=3, Height=3. Bulged segments are bounded by their endpoints only.
    ''' </summary>
    Public Overrides Function getBoundBox() As RectangleF
        If (boundBox = Nothing) Or cacheDirty Then
            Dim rect As New RectangleF
            rect.X = vertex(0).x
            rect.Y = vertex(0).y
            Dim xMax As Single = rect.X
            Dim yMax As Single = rect.Y
            For i As Integer = 0 To maxVertex()
                rect.X = Math.Min(rect.X, vertex(i).x)
                rect.Y = Math.Min(rect.Y, vertex(i).y)
                xMax = Math.Max(xMax, vertex(i).x)
                yMax = Math.Max(yMax, vertex(i).y)
            Next
            rect.Width = xMax - rect.X
            rect.Height = yMax - rect.Y
            boundBox = rect
        End If
        Return boundBox
    End Function

    ''' <summary>
    ''' Wraps the coordinates as a straight-segment vertex with bulge 0.
    ''' </summary>
    Public Overloads Sub addVertex(ByVal x As Double, ByVal y As Double, Optional ByVal z As Double = 0)
        vertex.Add(New sPolylineVertexType(New sVertexType(x, y, z), 0))
        cacheDirty = True
    End Sub

    ''' <summary>
    ''' The new vertex gets bulge 0, so the segment starting from it is straight.
    ''' </summary>
    Public Overloads Sub addVertex(ByRef ver As sVertexType)
        vertex.Add(New sPolylineVertexType(ver, 0))
        cacheDirty = True
    End Sub

    ''' <summary>
    ''' Stores a clone, so the caller's vertex and this polyline never share an instance; the bulge
    ''' carried by ver is kept.
    ''' </summary>
    Public Overloads Sub addVertex(ByVal ver As sPolylineVertexType)
        vertex.Add(ver.clone)
        cacheDirty = True
    End Sub

    ''' <summary>
    ''' An out-of-range index is swallowed silently, and in that case cacheDirty is left unchanged.
    ''' </summary>
    Public Sub removeVertex(ByVal index As Integer)
        Try
            vertex.RemoveAt(index)
            cacheDirty = True
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Replaces all vertices with the four corners (x,y), (x+width,y), (x+width,y+height),
    ''' (x,y+height), in that order, and marks the polyline closed.
    ''' </summary>
    Public Sub makeRectangle(ByVal x As Double, ByVal y As Double, ByVal width As Double, ByVal height As Double)
        vertex.Clear()

        Dim v1 As New sVertexType(x, y, 0)
        addVertex(v1)
        v1 = New sVertexType(x + width, y, 0)
        addVertex(v1)
        v1 = New sVertexType(x + width, y + height, 0)
        addVertex(v1)
        v1 = New sVertexType(x, y + height, 0)
        addVertex(v1)
        closed = True

    End Sub

    ''' <summary>
    ''' Appends a line according to importType; unknown values do nothing.
    ''' </summary>
    Public Sub addSegment(ByRef lin As slineType, ByVal importType As Integer)
        Select Case importType
            Case IMPORT_LINE_TYPE_ALL
                addVertex(lin.vertex(0))
                addVertex(lin.vertex(1))

            ' Only the end point lin.vertex(1) is considered, and it is appended only when it
            ' differs from the current last vertex by more than 1e-6. On an empty polyline nothing
            ' is added.
            Case IMPORT_LINE_TYPE_ALL_IF_NEW
                Dim ver As sVertexType
                ver = getLastVertex()
                If ver IsNot Nothing Then
                    For i As Integer = 0 To 0
                        If Not ver.checkCoincidence(lin.vertex(1), False, 0.000001) Then
                            addVertex(lin.vertex(1))
                        End If
                    Next
                End If
            ' With at least two vertices, a copy of lin is adjusted against the last segment by
            ' modifyExtendToLine. The last vertex is then replaced by the copy's start, which
            ' becomes the shared corner, and the copy's end is appended. With fewer than two
            ' vertices, both endpoints are appended unchanged.
            Case IMPORT_LINE_TYPE_INTERSECT
                Dim lin0 As slineType
                lin0 = getLastSegment()
                If lin0 IsNot Nothing Then
                    Dim lin1 As slineType
                    lin1 = lin.clone
                    lin1.modifyExtendToLine(lin0)
                    vertex.RemoveAt(maxVertex)
                    addVertex(lin1.vertex(0))
                    addVertex(lin1.vertex(1))
                Else
                    addVertex(lin.vertex(0))
                    addVertex(lin.vertex(1))
                End If
            ' Works like the INTERSECT mode for the start corner. The end of the copy is then
            ' adjusted against segment 0 and written over vertex(0), so the first vertex becomes
            ' the closing corner and nothing is appended at the end.
            Case IMPORT_LINE_TYPE_INTERSECT_AND_CLOSE

                Dim lin0 As slineType
                lin0 = getLastSegment()
                If lin0 IsNot Nothing Then
                    Dim lin1 As slineType
                    lin1 = lin.clone
                    lin1.modifyExtendToLine(lin0)
                    vertex.RemoveAt(maxVertex)
                    addVertex(lin1.vertex(0))

                    Dim lin2 As slineType
                    lin2 = getSegmentFromIndex(0)
                    If lin2 IsNot Nothing Then
                        lin1.modifyExtendToLine(lin2)
                        ' The replaced first vertex gets bulge 0.
                        vertex(0) = New sPolylineVertexType(lin1.vertex(1), 0)
                    Else
                        addVertex(lin1.vertex(1))
                    End If
                Else
                    addVertex(lin.vertex(0))
                    addVertex(lin.vertex(1))
                End If
        End Select
    End Sub


    ''' <summary>
    ''' Returns Nothing for fewer than two vertices. Each segment is offset as a straight line by
    ''' slineType.calcOffset, and the offset pieces are chained in mode 2 so that adjacent pieces
    ''' meet at adjusted corners. The result is a new open polyline on the default layer and colour.
    ''' </summary>
    Friend Function calcOffset(ByVal distance As Double) As sPolylineType
        If vertex.Count <= 1 Then
            Return Nothing
        End If
        Dim lin, lin1 As slineType, Lst As New List(Of slineType)
        For i As Integer = 0 To maxVertex() - 1
            lin = getSegmentFromIndex(i)
            lin1 = lin.calcOffset(distance)
            Lst.Add(lin1)
        Next
        Dim poly As New sPolylineType()
        For Each lin In Lst
            poly.addSegment(lin, 2)
        Next
        ' For a closed source, the offset closing segment is added in mode 3, which also rewrites
        ' the result's first vertex to the closing corner.
        If closed Then
            lin = getSegmentFromIndex(maxVertex)
            lin1 = lin.calcOffset(distance)
            poly.addSegment(lin1, 3)
        End If
        Return poly
    End Function

    ''' <summary>
    ''' Applies the shoelace formula over all vertices, always including the edge from last back to
    ''' first, whatever the closed flag says; bulges are ignored. Example: (0,0),(2,0),(2,2),(0,2)
    ''' sums to 0+4+4+0=8, giving an area of 4. The absolute value makes the result independent of
    ''' winding.
    ''' </summary>
    Friend Function getArea() As Double
        Dim A As Double = 0.0
        Dim Cx As Double = 0.0
        Dim Cy As Double = 0.0
        Dim x1, y1, x2, y2 As Double

        For i As Integer = 0 To vertex.Count - 1
            x1 = vertex(i).x
            y1 = vertex(i).y
            If i = vertex.Count - 1 Then
                x2 = vertex(0).x
                y2 = vertex(0).y
            Else
                x2 = vertex(i + 1).x
                y2 = vertex(i + 1).y
            End If
            A = A + x1 * y2 - x2 * y1
            Cx = Cx + (x1 + x2) * (x1 * y2 - x2 * y1)
            Cy = Cy + (y1 + y2) * (x1 * y2 - x2 * y1)
        Next

        Return Math.Abs(A / 2)
    End Function

    ''' <summary>
    ''' Uses the polygon centroid formula Cx/(6A) and Cy/(6A) with the signed area, so winding
    ''' cancels out. Example: for the 2x2 square from the origin, Cx=Cy=24 and A=4, which gives
    ''' (1,1). Needs at least one vertex.
    ''' </summary>
    Friend Function getCentroid() As sVertexType


        Dim A As Double = 0.0
        Dim Cx As Double = 0.0
        Dim Cy As Double = 0.0
        Dim x1, y1, x2, y2 As Double

        For i As Integer = 0 To vertex.Count - 1
            x1 = vertex(i).x
            y1 = vertex(i).y
            If i = vertex.Count - 1 Then
                x2 = vertex(0).x
                y2 = vertex(0).y
            Else
                x2 = vertex(i + 1).x
                y2 = vertex(i + 1).y
            End If
            A = A + x1 * y2 - x2 * y1
            Cx = Cx + (x1 + x2) * (x1 * y2 - x2 * y1)
            Cy = Cy + (y1 + y2) * (x1 * y2 - x2 * y1)
        Next

        Dim Area = A / 2

        ' A degenerate or zero-area outline would divide by zero, so the first vertex is returned
        ' instead.
        If Area = 0 Then
            Return New sVertexType(vertex(0).x, vertex(0).y, 0)
        End If

        Dim x, y As Double
        x = (1.0 / (6.0 * Area)) * Cx
        y = (1.0 / (6.0 * Area)) * Cy

        Dim centroid As New sVertexType
        centroid.x = x
        centroid.y = y


        Return centroid

    End Function


    ''' <summary>
    ''' Each input vertex is cloned and given bulge 0, so the added segments are straight.
    ''' </summary>
    Public Sub addVertexArray(ByVal ver As List(Of sVertexType))
        Dim v As sVertexType
        For Each v In ver
            addVertex(New sPolylineVertexType(v.clone, 0))
        Next
        cacheDirty = True
    End Sub

    ''' <summary>
    ''' Each vertex is cloned, and its bulge is kept.
    ''' </summary>
    Public Sub addVertexArray(ByVal ver As List(Of sPolylineVertexType))
        Dim v As sPolylineVertexType
        For Each v In ver
            addVertex(v.clone)
        Next
        cacheDirty = True
    End Sub

    ''' <summary>
    ''' A bulge belongs to the segment that starts at its vertex. After the order is reversed, each
    ''' segment is walked backwards, so every vertex takes the negated bulge of its new successor.
    ''' Example: for A,B,C with bulges bA,bB,bC, the result C,B,A has bulges -bB,-bA,-bC. The last
    ''' vertex takes the negated saved first bulge, which belongs to the closing segment.
    ''' </summary>
    Public Sub reverse()
        vertex.Reverse()
        If vertex.Count > 1 Then
            Dim t As Double = vertex(0).bulge
            For i As Integer = 1 To vertex.Count - 1
                vertex(i - 1).bulge = -vertex(i).bulge
            Next
            vertex(vertex.Count - 1).bulge = -t
        End If
        cacheDirty = True

    End Sub

    ''' <summary>
    ''' Sums distanceToVertex between consecutive vertices, adding the closing edge only when the
    ''' polyline is closed. Bulged segments are measured by their chord.
    ''' </summary>
    Public Function length() As Double
        If vertex.Count < 2 Then
            Return 0
        End If
        Dim l As Double = 0
        For i As Integer = 0 To vertex.Count - 2
            l += vertex(i).distanceToVertex(vertex(i + 1))
        Next
        If closed Then
            l += vertex(vertex.Count - 1).distanceToVertex(vertex(0))
        End If
        Return l
    End Function

    ''' <summary>
    ''' Flattens the vertices into x,y,z triples. Two vertices give an array of 6 elements, and an
    ''' empty polyline gives an empty array.
    ''' </summary>
    Public Function getAcadPointArray() As Double()
        Dim arr(maxVertex() * 3 + 2) As Double
        For i As Integer = 0 To maxVertex()
            arr(i * 3) = vertex(i).x
            arr(i * 3 + 1) = vertex(i).y
            arr(i * 3 + 2) = vertex(i).z
        Next
        Return arr
    End Function

    ''' <summary>
    ''' Index maxVertex yields the edge from the last vertex back to the first, whether or not the
    ''' polyline is closed. A larger index yields Nothing. The segment takes this polyline's layer
    ''' and colour.
    ''' </summary>
    Public Function getSegmentFromIndex(ByVal index As Integer) As slineType
        Dim lin As slineType = Nothing
        Dim maxV As Integer = maxVertex()
        If index < maxV Then
            lin = New slineType(vertex(index), vertex(index + 1), layer, color)
        ElseIf index = maxV Then
            lin = New slineType(vertex(index), vertex(0), layer, color)
        Else
            lin = Nothing
        End If
        Return lin
    End Function

    ''' <summary>
    ''' Returns -1 when there are no vertices, which several loops rely on so that they run zero
    ''' times.
    ''' </summary>
    Public Function maxVertex() As Integer
        Return vertex.Count - 1
    End Function

    ''' <summary>
    ''' Returns Nothing for an empty polyline instead of throwing.
    ''' </summary>
    Public Overloads Function getLastVertex() As sPolylineVertexType
        Dim ver As sPolylineVertexType
        Try
            ver = vertex(maxVertex)
        Catch ex As Exception
            ver = Nothing
        End Try
        Return ver
    End Function

    ''' <summary>
    ''' Returns the segment between the last two vertices, or Nothing when there are fewer than two.
    ''' </summary>
    Public Function getLastSegment() As slineType
        If vertex.Count > 1 Then
            Return getSegmentFromIndex(vertex.Count - 2)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Each vertex is compared with its predecessor in the original list, using only x and y within
    ''' 1e-6. The pair formed by the last and first vertices is never compared. The list is swapped
    ''' only when something was removed, and the return value is the number dropped. Example:
    ''' (0,0),(0,0),(1,0) returns 1 and leaves (0,0),(1,0). Needs at least one vertex.
    ''' </summary>
    Friend Function removeDuplicateVertices() As Integer
        Dim n As Integer = 0
        Dim newVer As New List(Of sPolylineVertexType)
        newVer.Add(vertex(0))
        For i As Integer = 1 To maxVertex()
            Dim dx As Double = Math.Abs(vertex(i).x - vertex(i - 1).x)
            Dim dy As Double = Math.Abs(vertex(i).y - vertex(i - 1).y)
            If dx < 0.000001 And dy < 0.000001 Then
                n += 1
            Else
                newVer.Add(vertex(i))
            End If

        Next
        If n > 0 Then
            vertex = newVer
        End If
        Return n
    End Function

    ''' <summary>
    ''' Returns the plain mean of the vertex coordinates, so repeated vertices weigh more; returns
    ''' Nothing when the polyline is empty.
    ''' </summary>
    Friend Function calcVertexAverage() As sVertexType
        Dim x As Double, y As Double, z As Double
        If vertex.Count > 0 Then
            For Each ver As sPolylineVertexType In vertex
                x += ver.x
                y += ver.y
                z += ver.z
            Next
            Dim n As Integer = vertex.Count
            Return New sVertexType(x / n, y / n, z / n)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Tests each segment against xLine, including the closing edge only when the polyline is
    ''' closed. The hits are collected in segment order.
    ''' </summary>
    Friend Function calcIntersectPointsWithLine(ByRef xLine As slineType) As List(Of sVertexType)
        Dim Lst As New List(Of sVertexType)
        Dim max As Integer = maxVertex()

        For i As Integer = 0 To max
            Dim s0 As slineType
            If i < max Then
                s0 = New slineType(vertex(i), vertex(i + 1), "0", "ByLayer")
            Else
                If closed Then
                    s0 = New slineType(vertex(i), vertex(0), "0", "ByLayer")
                Else
                    Continue For
                End If
            End If

            '2015-11-17: modifica IMPORTANTE: inserisco il calcolo della intersezione ESTESA PER PERMETTENDO LA VALIDAZIONE ANCHE IN ESTESA
            ' situazione da gestire: due punti coincidenti a sinistra o a destra del punto esaminato: allora non considero il punto
            Dim pnt As sVertexType = s0.calcIntersectionWithLineContained(xLine, False, 1)
            If pnt IsNot Nothing Then
                Dim valid As Boolean = False
                If Lst.Count > 0 Then
                    ' Two adjacent segments that both report their shared vertex would count one
                    ' crossing twice, so a hit equal to the previously added point is skipped.
                    If pnt.checkCoincidence(Lst(Lst.Count - 1), False, 0.000001) Then
                        valid = True    'caso di due punti coincidenti
                    End If
                End If
                If Not valid Then
                    Lst.Add(pnt)
                End If
            End If
        Next
        Return Lst
    End Function

    ''' <summary>
    ''' Applies an even-odd test along the horizontal line through pnt. Hits at or left of pnt.x are
    ''' counted in N1 and the others in N2, and pnt is inside only when both counts are odd.
    ''' Example: for the 2x2 square, (1,1) has hits at x=0 and x=2, so N1=1 and N2=1, giving True.
    ''' The point (3,1) has both hits on the left, N1=2, giving False.
    ''' </summary>
    Friend Function containsVertex(ByRef pnt As sVertexType) As Boolean
        Dim xLine As New slineType(pnt.x, pnt.y, pnt.x + 1, pnt.y, "0", "ByLayer")

        Dim Lst As List(Of sVertexType) = calcIntersectPointsWithLine(xLine)
        Dim NVertex As Integer = Lst.Count

        If NVertex = 0 Then Return False

        Dim N1, N2 As Integer
        For Each v As sVertexType In Lst
            If v.x <= pnt.x Then
                N1 += 1
            Else
                N2 += 1
            End If
        Next
        Dim valid1 As Integer = N1 Mod 2
        Dim valid2 As Integer = N2 Mod 2
        If (valid1 = 1) And (valid2 = 1) Then
            Return True
        End If
        Return False
    End Function



    ''' <summary>
    ''' With fewer than two vertices, the list holds only this polyline.
    ''' </summary>
    Friend Function splitByLineNew(ByRef xLine As slineType) As List(Of sPolylineType)
        Dim Lst As New List(Of sPolylineType)

        If maxVertex() < 1 Then
            Lst.Add(Me)
            Return Lst
        End If

        Dim count As Integer = 0

        Dim pl As New sPolylineType
        pl.replicateCommonFrom(Me)
        pl.addVertex(vertex(0).clone)

        Dim stopCiclo As Integer

        ' An open polyline skips the closing edge.
        If closed Then
            stopCiclo = maxVertex()
        Else
            stopCiclo = maxVertex() - 1
        End If

        For i As Integer = 0 To stopCiclo
            Dim lin As slineType
            If i < maxVertex() Then
                lin = New slineType(vertex(i), vertex(i + 1), "0", "ByLayer")
            Else
                lin = New slineType(vertex(i), vertex(0), "0", "ByLayer")
            End If

            Dim pnt As sVertexType = lin.calcIntersectionWithLineContained(xLine, False, 1)
            If pnt Is Nothing Then
                pl.addVertex(lin.vertex(1).clone)
            Else
                pl.addVertex(pnt.clone)
                Lst.Add(pl)
                pl = New sPolylineType
                pl.replicateCommonFrom(Me)
                pl.addVertex(pnt.clone)
                pl.addVertex(lin.vertex(1).clone)
                count += 1
            End If

            ' The piece still open after the final segment is always stored, so k crossings yield
            ' k+1 pieces.
            If i = stopCiclo Then
                Lst.Add(pl)
                count += 1
            End If
        Next

        If Lst.Count = 0 Then
            Lst.Add(Me)
            Return Lst
        End If

        ' An open polyline returns the pieces in walk order, each marked open.
        If Not closed Then
            For Each pl In Lst
                pl.closed = False
            Next
            Return Lst
        End If


        ' A closed outline with no crossing yields a single piece, and that piece is replaced by
        ' the original polyline.
        If Lst.Count = 1 Then
            Lst(0) = Me
            Return Lst
        End If

        Dim Lst1 As New List(Of sPolylineType)

        ' Crossings alternate sides of the line. Pieces 0, 2, 4 and so on lie on one side and are
        ' joined onto piece 0, whose start is vertex 0, and the last piece closes back to vertex
        ' 0. Example: a rectangle cut twice gives pieces 0,1,2. Pieces 0 and 2 merge into one
        ' closed outline, and piece 1 is closed by its own chord.
        Dim pl1 As sPolylineType = Lst(0)
        Dim pA As sVertexType = Lst(1).vertex(0)

        Dim lin1 As New slineType(Lst(0).vertex(0), Lst(0).vertex(1), "0", "ByLayer")
        ' Records for each piece after the first its index and its distance from the start of
        ' piece 1, signed by the side of the first segment, then sorts these records by that
        ' signed distance.
        Dim sList As New List(Of sortVertex)
        For i As Integer = 1 To Lst.Count - 1
            Dim srtVer As sortVertex
            srtVer.index = i
            srtVer.distance = Lst(i).vertex(0).distanceToVertex(pA)
            srtVer.used = False
            srtVer.distance *= lin1.pointOnWhichSide(Lst(i).vertex(0), 0)

            sList.Add(srtVer)
        Next
        sList.Sort(Function(p1, p2) p1.distance.CompareTo(p2.distance))

        For i As Integer = 2 To Lst.Count - 1 Step 2
            pl1.addVertexArray(Lst(i).vertex)
        Next
        pl1.closed = True
        Lst1.Add(pl1)

        For i As Integer = 1 To Lst.Count - 2 Step 2
            Lst(i).closed = True
            Lst1.Add(Lst(i))
        Next

        Return Lst1

    End Function

    ''' <summary>
    ''' Sums (x2-x1)*(y2+y1) over every edge, including the closing one, which equals minus twice
    ''' the signed area. Example: (0,0),(0,2),(2,2),(2,0) sums to 8, which is positive, so the
    ''' result is True. Fewer than three vertices return False.
    ''' </summary>
    Public Function IsClockwise() As Boolean
        If vertex.Count < 3 Then Return False

        Dim Area As Double = 0
        Dim v0, v1 As sVertexType
        For i As Integer = 0 To vertex.Count - 2
            v0 = vertex(i)
            v1 = vertex(i + 1)
            Area += (v1.x - v0.x) * (v1.y + v0.y)
        Next

        Dim lastV As sVertexType = getLastVertex()
        Area += (vertex(0).x - lastV.x) * (vertex(0).y + lastV.y)


        If Area > 0 Then Return True


        Return False
    End Function

    ''' <summary>
    ''' Traces this outline and switches onto xPoly's vertices between crossings, returning a new
    ''' open polyline on the default layer.
    ''' </summary>
    Public Function cutBySurfaceLine(ByRef xPoly As sPolylineType) As sPolylineType
        Dim PlOut As New sPolylineType

        Dim n, m As Integer
        n = vertex.Count
        If Not closed Then n -= 1

        m = xPoly.vertex.Count
        If Not xPoly.closed Then m -= 1

        ' mat(i,j) holds the VerInts index of the crossing between segment i of this polyline and
        ' segment j of xPoly, and 0 means no crossing.
        Dim mat(n, m) As Integer
        Dim VerInts As New List(Of sVertexType)
        Dim fromIndex As Integer = -1
        ' A placeholder occupies slot 0 so that real crossings are numbered from 1, which keeps 0
        ' free for the mat entries.
        VerInts.Add(New sVertexType(-1, -1, 0))
        Dim nInt As Integer = 1

        For i As Integer = 0 To n - 1
            For j As Integer = 0 To m - 1
                Dim v0 As slineType = getSegmentFromIndex(i), v1 As slineType = xPoly.getSegmentFromIndex(j)
                Dim eq0 As sLineEquation = v0.getEquation
                Dim eq1 As sLineEquation = v1.getEquation

                'Test 1
                Dim pnt As sVertexType = v0.calcIntersectionWithLineContained(v1, True, 2)
                ' The list holds at most one point per segment pair.
                Dim pntL As New List(Of sVertexType)
                If pnt IsNot Nothing Then
                    pntL.Add(pnt)
                Else
                    'Test2
                    If Not (v0.vertex(0).checkCoincidence(v1.vertex(0), True, 0.000001) Or v0.vertex(0).checkCoincidence(v1.vertex(1), True, 0.000001) Or
                        v0.vertex(1).checkCoincidence(v1.vertex(0), True, 0.000001) Or v0.vertex(1).checkCoincidence(v1.vertex(1), True, 0.000001)) Then
                        ' This fallback runs only when the segments share no endpoint and both
                        ' equations have k = 0 and no V flag. If their a coefficients differ by
                        ' less than 0.01, the first endpoint of v0 lying in the x range (x1, x2]
                        ' of v1 is taken.
                        If (eq0.k = 0) And (eq1.k = 0) Then

                            If Not (eq0.V Or eq1.V) Then
                                If Math.Abs(eq0.a - eq1.a) < 0.01 Then
                                    Dim x1 As Double = Math.Min(v1.vertex(0).x, v1.vertex(1).x)
                                    Dim x2 As Double = Math.Max(v1.vertex(0).x, v1.vertex(1).x)
                                    If (x1 < v0.vertex(0).x) And (v0.vertex(0).x <= x2) Then
                                        pnt = v0.vertex(0).clone
                                        pntL.Add(pnt)
                                    ElseIf (x1 < v0.vertex(1).x) And (v0.vertex(1).x <= x2) Then
                                        pnt = v0.vertex(1).clone
                                        pntL.Add(pnt)
                                    End If
                                End If
                            End If

                        End If
                    End If
                End If

                For Each p As sVertexType In pntL
                    If p IsNot Nothing Then
                        VerInts.Add(p)
                        mat(i, j) = nInt
                        ' Only the first crossing decides where the walk starts. It starts at
                        ' segment i+1 when v0's start point is reported on side -1 of v1, and at i
                        ' otherwise.
                        If nInt = 1 Then
                            If v1.pointOnWhichSide(v0.vertex(0), 0) = -1 Then
                                fromIndex = i + 1
                            Else
                                fromIndex = i
                            End If
                        End If

                        nInt += 1
                    End If
                Next
            Next
        Next

        Dim iStart As Integer = 0
        Dim jStart As Integer = 0
        Dim fromJ As Integer = -1
        Dim loadThisPline As Boolean = True
        Dim executing As Boolean = False


        ' The walk visits this polyline's segments cyclically from fromIndex. loadThisPline says
        ' whether its own vertices are being copied or skipped.
        If fromIndex >= 0 Then
            For i As Integer = 0 To n - 1 'index of first polyline
                iStart = (i + fromIndex) Mod n
                If loadThisPline Then
                    PlOut.addVertex(vertex(iStart))
                End If

                For j As Integer = 0 To m - 1 'index of second polyline
                    ' A nonzero entry converts to True, meaning segment iStart crosses cutter
                    ' segment j.
                    If mat(iStart, j) Then


                        ' When the walk comes back from the cutter, xPoly's vertices from the
                        ' previous crossing's segment through j are copied before the new crossing
                        ' point.
                        If Not loadThisPline Then
                            For k As Integer = fromJ To j
                                PlOut.addVertex(xPoly.vertex(k))
                            Next
                        End If

                        PlOut.addVertex(VerInts(mat(iStart, j)))
                        loadThisPline = Not loadThisPline
                        fromJ = j
                    End If
                Next
            Next
        Else
            ' With no crossing at all, the result is a plain copy of this outline's vertices.
            For Each v As sVertexType In vertex
                PlOut.addVertex(v)
            Next
        End If

        Return PlOut

    End Function

    ''' <summary>
    ''' Collects every crossing with xLine together with its segment index, ignoring the closing
    ''' edge when the polyline is open.
    ''' </summary>
    Friend Function splitByLine(ByRef xLine As slineType) As List(Of sPolylineType)
        Dim Lst As New List(Of sPolylineType)

        Dim verList As New List(Of sPolylineVertexType)
        Dim indexList As New List(Of Integer)

        Dim max As Integer = maxVertex()

        For i As Integer = 0 To max


            Dim s0 As slineType
            If i < max Then
                s0 = New slineType(vertex(i), vertex(i + 1), "0", "ByLayer")
            Else
                s0 = New slineType(vertex(i), vertex(0), "0", "ByLayer")
            End If


            Dim pnt As sVertexType = s0.calcIntersectionWithLineContained(xLine, False, 1)
            If pnt IsNot Nothing Then
                If i = max And Not closed Then
                    'solo se closed deve comprendere l'ultimo segmento
                Else
                    verList.Add(New sPolylineVertexType(pnt, 0))
                    indexList.Add(i)
                End If

            End If
        Next

        Dim stop_flag As Boolean = False

        ' The sentinel value max+100 gives indexList(i+1) a value for the last crossing; it lies
        ' beyond every real index, so the copy loop skips it.
        indexList.Add(max + 100)

        If verList.Count > 0 Then
            Dim pl As New sPolylineType(layer, color)
            pl.closed = closed
            Dim ind As Integer = 0

            ' Vertex 0 ends up added twice, once here and once in the next loop;
            ' removeDuplicateVertices drops the repeat.
            pl.addVertex(vertex(0).clone)
            Dim found As Boolean = False
            For i As Integer = 0 To indexList(0)
                pl.addVertex(vertex(i).clone)
            Next
            ' From the first crossing onward, each crossing toggles stop_flag. Vertices are copied
            ' only while the flag is off, so the first piece keeps the parts outside each pair of
            ' crossings.
            For i As Integer = indexList(0) To max
                If indexList(ind) = i Then
                    pl.addVertex(verList(ind).clone)
                    ind += 1
                    stop_flag = Not stop_flag
                End If
                If i > 0 And i < max Then
                    If Not stop_flag Then pl.addVertex(vertex(i + 1).clone)
                End If
            Next
            pl.removeDuplicateVertices()
            Lst.Add(pl)

            ' Each pair of crossings yields a piece running from crossing i through the vertices
            ' after its segment up to crossing i+1. When the number of crossings is odd, the last
            ' piece runs to the final vertex without a closing crossing.
            For i As Integer = 0 To verList.Count - 1 Step 2
                Dim pl1 As New sPolylineType(layer, color)
                pl1.closed = closed

                pl1.addVertex(verList(i).clone)
                For j As Integer = indexList(i) + 1 To indexList(i + 1)
                    If j > max Then Continue For
                    pl1.addVertex(vertex(j).clone)
                Next
                If i < verList.Count - 1 Then
                    pl1.addVertex(verList(i + 1).clone)
                End If
                Lst.Add(pl1)
            Next
        Else
            Lst.Add(Me)
        End If
        Return Lst
    End Function

    ''' <summary>
    ''' Rebuilds the path first when it is stale. Any exception during drawing is caught and
    ''' followed by a fresh render, so the path is rebuilt before the next draw; nothing is drawn
    ''' for an empty polyline.
    ''' </summary>
    Friend Overrides Function draw(ByRef surf As Graphics, ByRef caller As classEntitiesCollection, ByRef scale As Double) As Boolean
        Try


            If vertex.Count > 0 Then
                Dim pen As Object = caller.getPenFromAttributes(Me, scale)

                If cacheDirty Then
                    render()
                End If
                surf.DrawPath(pen, polylinePath)
            End If
        Catch ex As Exception
            render()
        End Try
    End Function

    ''' <summary>
    ''' Each consecutive pair becomes one line or arc in the path, and the closing edge is added
    ''' only when the polyline is closed. Clearing cacheDirty here is what lets draw and getBoundBox
    ''' reuse cached results.
    ''' </summary>
    Public Sub render()
        polylinePath = New System.Drawing.Drawing2D.GraphicsPath
        For i As Integer = 0 To vertex.Count - 2
            Dim poly As sPolySegmentType = New sPolySegmentType(vertex(i), vertex(i + 1))
            poly.addSegmentToPath(polylinePath)
        Next
        If closed Then
            Dim poly As sPolySegmentType = New sPolySegmentType(vertex(vertex.Count - 1), vertex(0))
            poly.addSegmentToPath(polylinePath)
        End If


        cacheDirty = False
    End Sub

    ''' <summary>
    ''' Fills the outline with parallel hatch lines spaced txtHt apart at angleDeg and returns them
    ''' as a block.
    ''' </summary>
    Public Function renderLineHatch(ByVal txtHt As Double, ByVal angleDeg As Double, ByVal layerName As String) As sSimpleBlock


        ' In Visual Basic, comparing a String with Nothing is also True for an empty string, so
        ' both fall back to the polyline's layer.
        If layerName = Nothing Then layerName = layer

        Dim box As System.Drawing.RectangleF = Me.getBoundBox
        ' The base hatch line passes through the top-left corner of the bounding box.
        Dim b As New sVertexType(CDbl(box.X), CDbl(box.Y + box.Height), 0)
        Dim xLine As New slineType(b, b.themA_deg(angleDeg, 1), "0", "ByLayer")
        Dim bLock As New sSimpleBlock(layerName, "ByLayer")


        ' The diagonal divided by the spacing sets how many offsets are tried. Example: a 3x4 box
        ' with txtHt 1 has a diagonal of 5, so offsets 0 to 5 give six candidate lines.
        Dim n As Double = Math.Sqrt((box.Height) ^ 2 + (box.Width) ^ 2) / txtHt
        For j As Double = 0 To n
            Dim xLine1 As slineType = xLine.calcOffset(j * txtHt)
            Dim Lst As List(Of sVertexType)
            For loop1 As Integer = 0 To 0
                Lst = calcIntersectPointsWithLine(xLine1)
                If Lst.Count > 1 Then
                    ' After sorting by x, the hits are paired as entry and exit (0-1, 2-3, and so
                    ' on), and only the spans inside the outline become hatch segments. An
                    ' unpaired last hit is dropped.
                    Lst.Sort(Function(p1, p2) p1.x.CompareTo(p2.x))
                    For i As Integer = 0 To Lst.Count - 1 Step 2


                        If i + 1 < Lst.Count Then
                            Dim line As New slineType(Lst(i), Lst(i + 1), "0", "ByLayer")
                            bLock.addEntity(line, False)
                        End If
                    Next
                End If
            Next
        Next
        Return bLock
    End Function


    ''' <summary>
    ''' Translates every vertex in place; the bulges are unchanged because a shift does not alter
    ''' arc shape.
    ''' </summary>
    Friend Overrides Sub move(dx As Double, dy As Double, dz As Double)
        For Each v As sPolylineVertexType In vertex
            v.x += dx
            v.y += dy
            v.z += dz
        Next
        cacheDirty = True
    End Sub

    ''' <summary>
    ''' Rotates each vertex through its own rotateDeg and marks the cached path stale.
    ''' </summary>
    Friend Overrides Sub rotateDeg(angleDeg As Double)
        For Each v As sPolylineVertexType In vertex
            v.rotateDeg(angleDeg)
        Next
        cacheDirty = True
    End Sub


    ''' <summary>
    ''' Holds references to the two vertices of one segment and appends that segment to a
    ''' GraphicsPath as a line or an arc, using the start vertex's bulge.
    ''' </summary>
    Private Class sPolySegmentType
        Private v0 As sPolylineVertexType
        Private v1 As sPolylineVertexType


        Public Sub New(ByRef startVertex As sPolylineVertexType, ByRef endVertex As sPolylineVertexType)
            v0 = startVertex
            v1 = endVertex
        End Sub


        Friend Function addSegmentToPath(ByRef grPath As System.Drawing.Drawing2D.GraphicsPath) As Boolean
            Dim isLine As Boolean
            ' A bulge of exactly 0 gives a straight segment; any other value gives an arc.
            isLine = v0.bulge = 0
            Try


                If isLine Then
                    grPath.AddLine(v0.convert2screenPointF, v1.convert2screenPointF)
                Else
                    Dim bulgeA As Boolean
                    bulgeA = v0.bulge > 0

                    Dim med1 As New sVertexType((v1.x + v0.x) / 2, (v1.y + v0.y) / 2, 0)
                    Dim Bp As sPolar = v0.ThemBproper(v1)
                    Dim base As Object = Bp.distance
                    ' The bulge is tan(θ/4) of the arc's included angle θ, so θ = 4*atan|bulge| in
                    ' radians (the variable named angDeg holds radians), which the next line
                    ' converts to degrees. Example: a bulge of 1 gives π, which is a 180°
                    ' semicircle.
                    Dim angDeg As Double = Math.Abs(4 * Math.Atan(v0.bulge))
                    Dim angBase As Object = 180 * angDeg / Math.PI
                    ' The sagitta is |bulge| * chord / 2.
                    Dim baseOff As Double = Math.Abs(v0.bulge * base / 2)
                    ' This reduces to chord / (2*sin(θ/2)). Example: a bulge of 1 with a chord of
                    ' 2 gives a radius of 1 and a sagitta of 1.
                    Dim raggio As Double = Math.Abs(base / (CDbl(2) * Math.Sin(CDbl(2) * Math.Atan(v0.bulge)) / 2)) / 2

                    Dim angRif As Double
                    If bulgeA Then
                        angRif = Bp.getAngleRad - Math.PI / 2
                    Else
                        angRif = Bp.getAngleRad + Math.PI / 2
                    End If

                    ' The centre lies on the chord's perpendicular through the midpoint, at
                    ' distance radius minus sagitta. In the semicircle example that distance is 0,
                    ' so the centre is the midpoint. When |bulge| > 1 the distance is negative,
                    ' which moves the centre to the opposite side.
                    Dim centroArco As sVertexType = med1.themA_rad(angRif, raggio - baseOff)
                    Dim angStart As Double = centroArco.ThemBproper(v0).getAngleDeg
                    Dim angSweep As Single = angBase
                    ' The start angle is shifted by 90° and wrapped into the range [0,360) for
                    ' AddArc.
                    Dim difAng As Single = angStart - 90
                    If difAng < 0 Then
                        difAng += 360
                    End If
                    Dim rct As New RectangleF(centroArco.x - raggio, centroArco.y - raggio, raggio * 2, raggio * 2)
                    Try

                        ' The rectangle's top is taken as -Y-Height, which mirrors y. The sweep
                        ' sign depends on the bulge's sign, and GDI+ errors for degenerate arcs
                        ' are swallowed, so such an arc is left out of the path.
                        If bulgeA Then
                            grPath.AddArc(rct.X, -rct.Y - rct.Height, rct.Width, rct.Height, difAng, -angSweep)
                        Else
                            grPath.AddArc(rct.X, -rct.Y - rct.Height, rct.Width, rct.Height, difAng, angSweep)
                        End If
                    Catch ex As Exception

                    End Try
                End If
            Catch ex As Exception

            End Try
        End Function

    End Class

    ''' <summary>
    ''' Holds the per-piece record built in splitByLineNew: the piece index, its signed distance,
    ''' and a used flag.
    ''' </summary>
    Public Structure sortVertex
        Dim index As Integer
        Dim distance As Double
        Dim used As Boolean
    End Structure

End Class
End Namespace
