' Builds a planar geometry for a 2D soil mesh, writes it as a Gmsh geometry script, and reads the
' resulting triangle mesh back. The constructor creates a rectangular outer boundary, and inner
' segments and points are collected in shared lists. EliminateDegenerates splits overlapping,
' touching-inside or crossing segment pairs, deactivating originals instead of removing them, then
' numbers the surviving lines. Sole nodes either split the segments they lie on or are embedded as
' loose points, and edge and box size fields are gathered for the writer. outMesh emits everything
' with line numbers that must equal the ids from AddsegmentIds, and ReadMesh and AdjustMesh load
' the mesher's output and keep only the part below the top surface or inside gravity walls,
' renumbered from 1.
Imports System.IO
Imports System.Globalization
Namespace DEEPEX2014
Public Class meshGMSH

    Dim meshDsoil As Double
    ''' <summary>
    ''' Running Gmsh line number shared by AddsegmentIds and the out* writers; outExternalLoop
    ''' resets it to 1 and outSegments and outarcSegments continue from where it stops, so the
    ''' writers must run in outMesh's order for the written numbers to match the ids stored on the
    ''' segments.
    ''' </summary>
    Dim lineId As Integer
    Dim left As Double
    Public top As Double

    ''' <summary>
    ''' Holds the four sides of the outer rectangle as separate segment lists; AddsegmentIds and
    ''' outExternalLoop both walk them top, right, bottom, left, so the numbering and the written
    ''' loop agree.
    ''' </summary>
    Public externalLoop As New MultiMeshSegment
    ''' <summary>
    ''' Each point's id equals its index in this list, and points(id) lookups throughout rely on
    ''' that, so new points must get id = points.Count as CheckIfExistingElseNewPoint gives them.
    ''' </summary>
    Public points As New List(Of MeshNode)
    ''' <summary>
    ''' Entries are never removed; a replaced segment is marked inactive and its pieces are
    ''' appended, so every consumer checks Active.
    ''' </summary>
    Public segments As New List(Of MeshSegment)
    Public arcsegments As New List(Of meshArcSegment)
    ''' <summary>
    ''' meshpoints and meshtriangles receive the filtered, renumbered mesh built by AdjustMesh.
    ''' </summary>
    Public meshpoints As New List(Of MeshNode)
    Public meshtriangles As New List(Of meshTriangle)
    ''' <summary>
    ''' Node ids that must end up in the mesh; SoleNodesActivity is filled by adjustSoleNodes in the
    ''' same order, True meaning no segment was split at that node, so it is embedded as a loose
    ''' point.
    ''' </summary>
    Public SoleNodes As New List(Of Integer)
    Public SoleNodesActivity As New List(Of Boolean)
    ''' <summary>
    ''' Used by AdjustMesh to decide which nodes and triangles lie below or on the ground.
    ''' </summary>
    Public TopSurface As FEsurfaces
    ''' <summary>
    ''' Edge fields get sequential ids from 1; box fields get ids after twice the edge field count,
    ''' matching the numbering outMesh writes.
    ''' </summary>
    Public meshEdgeFields As New List(Of MeshFieldedge)
    Public meshboxfields As New List(Of MeshFieldBox)

    ''' <summary>
    ''' Corners 0 to 3 are top-left, top-right, bottom-right and bottom-left, and the boundary sides
    ''' run through them in that order. left and top are kept as the top-left corner.
    ''' </summary>
    Public Sub New(ByRef left As Double, ByVal bottom As Double, ByVal right As Double, ByVal top As Double, ByVal meshDsoil As Double, ByVal topSurface As FEsurfaces)

        Dim i As Integer

        Me.meshDsoil = meshDsoil
        Me.TopSurface = topSurface

        i = 0

        Me.left = left
        Me.top = top

        ' Corner ids 0 to 3 match their list positions, and each corner takes meshDsoil as its
        ' mesh size.
        addPoint(0, left, top, meshDsoil)
        addPoint(1, right, top, meshDsoil)
        addPoint(2, right, bottom, meshDsoil)
        addPoint(3, left, bottom, meshDsoil)

        ' Each side starts at the point object where the previous side ends, so the four sides
        ' close the loop 0-1-2-3-0 on shared points.
        externalLoop.AddTopSegment(New MeshSegment(points(0), points(1)))
        externalLoop.AddrightSegment(New MeshSegment(points(1), points(2)))
        externalLoop.AddbottomSegment(New MeshSegment(points(2), points(3)))
        externalLoop.AddleftSegment(New MeshSegment(points(3), points(0)))

    End Sub
    ''' <summary>
    ''' Registers a new inner segment after passing it to the outer loop; a segment whose end
    ''' coordinates exactly equal an existing one's, in either direction, is dropped. The duplicate
    ''' test uses exact equality, unlike the 6-decimal matching in CheckIfExistingElseNewPoint.
    ''' </summary>
    Public Sub addsegment(ByVal seg As MeshSegment)


        Dim segments As New List(Of MeshSegment)
        segments.Add(seg)
        ' The outer loop sees the segment even when it turns out to be a duplicate below.
        externalLoop.EliminateDegeneracies(seg)


        For i = 0 To Me.segments.Count - 1
            If segmentsTheSame(seg, Me.segments.Item(i)) = True Then
                Exit Sub

            End If
        Next
        Me.segments.Add(seg)

    End Sub
    ''' <summary>
    ''' Appends without any duplicate check; points(id) finds this point only when id equals its
    ''' position, which is points.Count at call time.
    ''' </summary>
    Public Sub addPoint(ByVal id, ByVal x, ByVal y, ByVal meshD)

        points.Add(New MeshNode(id, x, y, meshD))

    End Sub
    ''' <summary>
    ''' Returns the id of a point whose coordinates match to 6 decimals, or appends a new one with
    ''' id points.Count. With correctMeshD a match keeps the smaller size: an existing 2 with a
    ''' requested 0.5 becomes 0.5, while a requested 3 leaves it at 2. Matched points are returned
    ''' by id, so segments built from points(id) share one point object.
    ''' </summary>
    Public Function CheckIfExistingElseNewPoint(ByVal x, ByVal y, ByVal meshD, Optional ByVal correctMeshD = True)


        Dim i As Integer

        For i = 0 To points.Count - 1
            If Math.Round(points(i).x, 6) = Math.Round(x, 6) And Math.Round(points(i).y, 6) = Math.Round(y, 6) Then
                If correctMeshD Then
                    If points(i).meshD > meshD Then
                        points(i).meshD = meshD
                    End If
                End If

                Return points(i).id
            End If
        Next i

        points.Add(New MeshNode(points.Count, x, y, meshD))
        Return points(points.Count - 1).id


    End Function

    ''' <summary>
    ''' Records a node id once; repeated ids are ignored so each sole node splits segments and is
    ''' written at most once.
    ''' </summary>
    Public Sub addSoleNode(ByVal id)

        Dim index As Boolean

        index = True
        For i = 0 To SoleNodes.Count - 1
            If SoleNodes(i) = id Then
                index = False
            End If

        Next
        If index = True Then
            SoleNodes.Add(id)
        End If

    End Sub

    ''' <summary>
    ''' Appends to SoleNodesActivity without clearing it, so it must run once, after all sole nodes
    ''' are added and before outSolePoints, which reads SoleNodesActivity(i) for each SoleNodes(i).
    ''' </summary>
    Public Sub adjustSoleNodes()

        For i = 0 To SoleNodes.Count - 1
            SoleNodesActivity.Add(AdjustSegmentsDuetoSoleNode(SoleNodes(i)))

        Next

    End Sub

    ''' <summary>
    ''' Splits every active segment that has the node strictly inside it into two pieces meeting at
    ''' that node and deactivates the original. Returns True when nothing was split, so the node is
    ''' still loose and outSolePoints embeds it; False when it now sits on segment ends. Pieces
    ''' appended here are not re-examined because the For bound is fixed on entry.
    ''' </summary>
    Public Function AdjustSegmentsDuetoSoleNode(ByVal id) As Object

        Dim index As Boolean

        index = True
        For i = 0 To segments.Count - 1
            ' The three-argument overload is picked by argument count; it tests geometry only, and
            ' Active is checked alongside it.
            If AdjustSegmentsDuetoSoleNode(points(id).x, points(id).y, segments(i)) And segments(i).Active Then
                segments(i).Active = False
                addNewsegment(segments(i).n1, points(id))
                addNewsegment(points(id), segments(i).n2)
                index = False
            End If
        Next i

        Return index

    End Function
    ''' <summary>
    ''' True when (x1, y1) is collinear with the segment and strictly between its ends in x or in y;
    ''' collinearity uses twice the triangle area rounded to 7 decimals. Example: (1,0) against
    ''' (0,0)-(2,0) gives area 0 and 0 &lt; 1 &lt; 2, so True; the end (0,0) gives False, so a node
    ''' at a segment end never splits it.
    ''' </summary>
    Public Function AdjustSegmentsDuetoSoleNode(ByVal x1 As Double, ByVal y1 As Double, ByVal seg As MeshSegment)


        Dim x2, x3, y2, y3

        x2 = seg.n1.x
        y2 = seg.n1.y
        x3 = seg.n2.x
        y3 = seg.n2.y

        If Math.Round(x1 * (y2 - y3) + x2 * (y3 - y1) + x3 * (y1 - y2), 7) = 0 Then
            ' And binds tighter than Or, so this reads as strictly inside the x range or strictly
            ' inside the y range; the y test covers vertical segments whose x range is a single
            ' value.
            If x1 < Math.Max(x2, x3) And x1 > Math.Min(x2, x3) Or y1 < Math.Max(y2, y3) And y1 > Math.Min(y2, y3) Then
                Return True
            End If
        End If
        Return False

    End Function
    ''' <summary>
    ''' Writes each active segment's end ids, shifted to 1-based, one pair per line, to a fixed text
    ''' file on file number 1.
    ''' </summary>
    Public Sub printSegments()


        FileOpen(1, "C:\Users\demo\Documents\RenveVoTemporaryFiles\GMSH\segments.txt", OpenMode.Output)
        For i = 0 To segments.Count - 1
            If segments(i).Active Then
                PrintLine(1, segments(i).n1.id + 1 & " " & segments(i).n2.id + 1)
            End If
        Next i
        FileClose(1)

    End Sub
    ''' <summary>
    ''' Compares every ordered pair of active segments: duplicates become one copy, collinear
    ''' overlaps are cut into consecutive pieces, an end lying inside another segment splits that
    ''' segment, and a crossing splits both at a new point. Originals are deactivated and pieces
    ''' appended. Afterwards it numbers lines, computes angles and checks near-horizontal pairs;
    ''' wall fields read the ids set here, so they must be added after this runs.
    ''' </summary>
    Public Sub EliminateDegenerates()

        Dim i As Integer, j As Integer

        Try

            ' Do While rereads segments.Count on each pass, so pieces appended during the scan are
            ' compared with the rest too; a For loop would fix the bound at the start and miss
            ' them.
            Do While i < segments.Count
                j = 0
                Do While j < segments.Count

                    If segments(j).Active And segments(i).Active And j <> i Then

                        ' Same end ids in the same or reversed order: both are deactivated and a
                        ' single fresh copy appended, which the scan later meets as an ordinary
                        ' segment.
                        If segments(j).n1.id = segments(i).n1.id And segments(j).n2.id = segments(i).n2.id Then
                            segments(i).Active = False
                            segments(j).Active = False
                            addNewsegment(segments(i).n1, segments(i).n2)
                        ElseIf segments(j).n1.id = segments(i).n2.id And segments(j).n2.id = segments(i).n1.id Then
                            segments(i).Active = False
                            segments(j).Active = False
                            addNewsegment(segments(i).n1, segments(i).n2)

                        Else


                            ' The first element picks the case: 0 nothing, 1 collinear, 2 an end
                            ' of one segment inside the other together with which segment and
                            ' which end, 3 a crossing at (x, y).
                            Dim intersec = SegmentsIntersecting(segments(i), segments(j))

                            If intersec(0) = 0 Then
                                'No intercesion don't do anything
                            ElseIf intersec(0) = 1 Then
                                EliminateCollinearSegments(intersec, i, j)
                            ElseIf intersec(0) = 2 Then
                                EliminateEndpoints(intersec, i, j)
                            ElseIf intersec(0) = 3 Then
                                EliminateIntersection(intersec(1), intersec(2), i, j)

                            End If
                        End If
                    End If

                    j = j + 1
                Loop
                i = i + 1
            Loop
        Catch ex As Exception

        End Try

        ' Runs after the scan, also when an exception cut it short, so only segments still active
        ' at that point are numbered.
        AddsegmentIds()
        calculatesegmentAngles()
        fields_for_close_segments()

    End Sub

    ''' <summary>
    ''' Numbers active lines in the order outMesh writes them: outer sides top, right, bottom, left
    ''' from 1, then inner segments, then arcs, so a segment's id equals its written Gmsh line
    ''' number.
    ''' </summary>
    Public Sub AddsegmentIds()

        Dim i As Integer

        lineId = 1

        For i = 0 To externalLoop.Topsegments.Count - 1
            If externalLoop.Topsegments(i).Active Then
                externalLoop.Topsegments(i).id = lineId
                lineId = lineId + 1
            End If
        Next

        For i = 0 To externalLoop.rightsegments.Count - 1
            If externalLoop.rightsegments(i).Active Then
                externalLoop.rightsegments(i).id = lineId
                lineId = lineId + 1
            End If
        Next

        For i = 0 To externalLoop.Bottomsegments.Count - 1
            If externalLoop.Bottomsegments(i).Active Then
                externalLoop.Bottomsegments(i).id = lineId
                lineId = lineId + 1
            End If
        Next

        For i = 0 To externalLoop.leftsegments.Count - 1
            If externalLoop.leftsegments(i).Active Then
                externalLoop.leftsegments(i).id = lineId
                lineId = lineId + 1
            End If
        Next


        lineId = lineId + 1

        For i = 0 To segments.Count - 1
            If segments(i).Active Then
                segments(i).id = lineId
                lineId = lineId + 1
            End If
        Next

        For i = 0 To arcsegments.Count - 1
            If arcsegments(i).Active Then
                arcsegments(i).id = lineId
                lineId = lineId + 1
            End If
        Next

    End Sub ' add Ids to the Outer Loop and The segments

    ''' <summary>
    ''' Angles stay within -90 to 90 degrees: vertical gives 90, horizontal 0, and other directions
    ''' of the n1-minus-n2 vector are folded by quadrant. Example: n1 (2,1), n2 (0,0) gives dx 2, dy
    ''' 1 and about 26.57 degrees. fields_for_close_segments reads only the magnitude.
    ''' </summary>
    Public Sub calculatesegmentAngles() 'calculates the angles between segments and X axis

        Dim i As Integer
        Dim dx As Double, dy As Double

        For i = 0 To segments.Count - 1
            If segments(i).Active Then
                dx = segments(i).n1.x - segments(i).n2.x
                dy = segments(i).n1.y - segments(i).n2.y

                ' Exact zero tests come first so vertical and horizontal segments get 90 and 0
                ' without atan2 rounding.
                If dx = 0.0 Then
                    segments(i).angle = 90
                ElseIf dy = 0.0 Then
                    segments(i).angle = 0
                ElseIf dx > 0 Then ' the 1-st and 4-th quadrants
                    segments(i).angle = Math.Atan2(dy, dx) / 2 / Math.PI * 360
                ElseIf (dx) < 0 Then ' the 2-nd and 3-rd quadrants
                    If dy > 0 Then ' the 2-nd quadrant
                        segments(i).angle = 180 - Math.Atan2(dy, dx) / 2 / Math.PI * 360
                    Else ' the 3-rd quadrant
                        segments(i).angle = -(Math.Atan2(dy, dx) / 2 / Math.PI * 360 + 180)
                    End If
                End If
            End If

        Next

    End Sub ' calculates the angles between segments and X axis

    ''' <summary>
    ''' Replaces two overlapping collinear segments by the consecutive pieces between their four
    ''' ends. Pairs that only touch are left alone: (0,0)-(1,0) and (1,0)-(2,0) give minxz 1 &gt;=
    ''' maxxi 1 and exit. SegmentsIntersecting reports such touching pairs as collinear as well, so
    ''' this test is what filters them.
    ''' </summary>
    Public Sub EliminateCollinearSegments(ByVal intersec, ByVal i, ByVal z)


        Dim maxyi, minyi, maxyz, minyz, maxxi, minxi, maxxz, minxz As Object
        Dim nlist As List(Of MeshNode)

        ' When both pairs of ends share x to 7 decimals the ranges are compared along y, otherwise
        ' along x, so vertical segments, whose x range is one value, are not judged disjoint.
        If Math.Round(segments(i).n1.x, 7) = Math.Round(segments(z).n1.x, 7) And Math.Round(segments(i).n2.x, 7) = Math.Round(segments(z).n2.x, 7) Then

            maxyi = Math.Max(segments(i).n1.y, segments(i).n2.y)
            minyi = Math.Min(segments(i).n1.y, segments(i).n2.y)

            maxyz = Math.Max(segments(z).n1.y, segments(z).n2.y)
            minyz = Math.Min(segments(z).n1.y, segments(z).n2.y)

            If minyi >= maxyz Or minyz >= maxyi Then
                Exit Sub
            End If
        Else
            maxxi = Math.Max(segments(i).n1.x, segments(i).n2.x)
            minxi = Math.Min(segments(i).n1.x, segments(i).n2.x)

            maxxz = Math.Max(segments(z).n1.x, segments(z).n2.x)
            minxz = Math.Min(segments(z).n1.x, segments(z).n2.x)
            If minxi >= maxxz Or minxz >= maxxi Then
                Exit Sub
            End If

        End If

        nlist = New List(Of MeshNode)

        nlist.Add(segments(i).n1)
        nlist.Add(segments(i).n2)
        nlist.Add(segments(z).n1)
        nlist.Add(segments(z).n2)

        ' The sorted list holds copies, so the new segments below look up points(id) to reuse the
        ' shared point objects. The list is sorted from one end to find an outer end of the run,
        ' then sorted again from that outer end. Example: ends at x = 0, 4, 2, 6 on y = 0 sort to
        ' 6, 4, 2, 0 and give pieces 6-4, 4-2 and 2-0.
        Dim ex As Double = segments(i).n1.x
        Dim ey As Double = segments(i).n1.y
        nlist = SortBydistanceWithId(ex, ey, nlist)
        ex = nlist(3).x
        ey = nlist(3).y
        nlist = SortBydistanceWithId(ex, ey, nlist)

        ' When the two inner points coincide there is no shared stretch to cut, so both segments
        ' stay as they are.
        If Math.Round(nlist(1).x, 7) = Math.Round(nlist(2).x, 7) And Math.Round(nlist(1).y, 7) = Math.Round(nlist(2).y, 7) Then

            'The central two nodes coinside 
            Exit Sub
        Else

            ' A shared outer end sorts into positions 0 and 1, or 2 and 3 in the next branch, and
            ' only two pieces are needed. Example: 0-4 and 2-4 on y = 0 sort to 4, 4, 2, 0 and
            ' give 4-2 and 2-0.
            If nlist(0).x = nlist(1).x And nlist(0).y = nlist(1).y Then

                segments(z).Active = False
                segments(i).Active = False

                addNewsegment(points(nlist(1).id), points(nlist(2).id))
                addNewsegment(points(nlist(2).id), points(nlist(3).id))

            ElseIf nlist(2).x = nlist(3).x And nlist(2).y = nlist(3).y Then

                segments(z).Active = False
                segments(i).Active = False
                addNewsegment(points(nlist(0).id), points(nlist(1).id))
                addNewsegment(points(nlist(1).id), points(nlist(2).id))


            Else

                segments(z).Active = False
                segments(i).Active = False
                addNewsegment(points(nlist(0).id), points(nlist(1).id))
                addNewsegment(points(nlist(1).id), points(nlist(2).id))
                addNewsegment(points(nlist(2).id), points(nlist(3).id))


            End If

        End If

    End Sub ' Eliminates one of the two segments (The two end points overlap)

    ''' <summary>
    ''' Returns copies ordered by ascending distance from (xo, yo) by insertion sort; the input list
    ''' keeps its order. Equal distances keep input order because the inner loop stops at &lt;=.
    ''' Only id, x and y are shifted between slots, so meshD in the result stays with the slot
    ''' rather than the moved node.
    ''' </summary>
    Public Function SortBydistanceWithId(ByRef xo As Double, ByRef yo As Double, ByRef nodelist As List(Of MeshNode))

        Dim dist As Double
        Dim j As Integer
        Dim id2 As Integer
        Dim x2 As Double
        Dim y2 As Double
        Dim list As New List(Of MeshNode)

        For i = 0 To nodelist.Count - 1 'Follow this workaround to avoid changing the list after the sorting is done
            list.Add(New MeshNode(nodelist(i).id, nodelist(i).x, nodelist(i).y, nodelist(i).meshD))
        Next


        For i = 1 To list.Count - 1
            dist = Math.Sqrt(Math.Pow(list(i).y - yo, 2) + Math.Pow(list(i).x - xo, 2))
            id2 = list(i).id
            x2 = list(i).x
            y2 = list(i).y
            j = i - 1
            Do While j >= 0
                If Math.Sqrt(Math.Pow(list(j).y - yo, 2) + Math.Pow(list(j).x - xo, 2)) <= dist Then
                    Exit Do
                End If
                list(j + 1).y = list(j).y
                list(j + 1).id = list(j).id
                list(j + 1).x = list(j).x
                j = j - 1

            Loop
            list(j + 1).y = y2
            list(j + 1).x = x2
            list(j + 1).id = id2

        Next

        Return list

    End Function
    ''' <summary>
    ''' Appends a segment unless both nodes have the same id, in which case a message box is shown
    ''' and nothing is added, so no segment joins a point to itself. The nodes are stored as given,
    ''' so passing points(id) shares the point objects.
    ''' </summary>
    Public Sub addNewsegment(ByRef node1, ByRef node2)

        If node1.id = node2.id Then
            MsgBox("Error!! double points in mesh.")
            Exit Sub
        End If
        segments.Add(New MeshSegment(node1, node2))

    End Sub ' add a new segment to the list

    ''' <summary>
    ''' Handles code 2: intersec(1) tells whose end lies inside the other (1 an end of segment z
    ''' inside segment i, 2 an end of segment i inside segment z) and intersec(2) which end (1 for
    ''' n1, 2 for n2). The containing segment is deactivated and replaced by two pieces meeting at
    ''' that end; the point is found by coordinates with correctMeshD False, so its size is kept.
    ''' </summary>
    Public Sub EliminateEndpoints(ByVal intersec, ByVal i, ByVal z)

        Dim id As Double
        Dim index As Object

        If intersec(1) = 1 And intersec(2) = 1 Then 'Eliminate the i-th Segment use one of the z-th segment entrances as your own

            segments(i).Active = False

            id = CheckIfExistingElseNewPoint(segments(z).n1.x, segments(z).n1.y, 0, False)

            addNewsegment(segments(i).n1, points(id))

            addNewsegment(points(id), segments(i).n2)

        ElseIf intersec(1) = 1 And intersec(2) = 2 Then 'Eliminate the i-th Segment use one of the z-th segment entrances as your own

            segments(i).Active = False

            id = CheckIfExistingElseNewPoint(segments(z).n2.x, segments(z).n2.y, 0, False)

            addNewsegment(segments(i).n1, points(id))

            addNewsegment(points(id), segments(i).n2)


        ElseIf intersec(1) = 2 And intersec(2) = 1 Then 'Eliminate the z-th Segment use one of the i-th segment entrances as your own

            segments(z).Active = False

            id = CheckIfExistingElseNewPoint(segments(i).n1.x, segments(i).n1.y, 0, False)

            addNewsegment(segments(z).n1, points(id))

            addNewsegment(points(id), segments(z).n2)

        ElseIf intersec(1) = 2 And intersec(2) = 2 Then 'Eliminate the z-th Segment use one of the i-th segment entrances as your own

            segments(z).Active = False

            id = CheckIfExistingElseNewPoint(segments(i).n2.x, segments(i).n2.y, 0, False)

            addNewsegment(segments(z).n1, points(id))

            addNewsegment(points(id), segments(z).n2)


        End If

    End Sub ' elimiates one of the two segments (one end of the one lies on the other)

    ''' <summary>
    ''' Handles a crossing at (x, y): both segments become four pieces meeting at one shared point.
    ''' Its size R is the smallest of the four end sizes, so ends with 1, 2, 0.5 and 3 give 0.5; a
    ''' point already there is lowered to R when larger.
    ''' </summary>
    Public Sub EliminateIntersection(ByVal x, ByVal y, ByVal i, ByVal z)

        Dim R As Double
        Dim id As Double

        segments(z).Active = False
        segments(i).Active = False

        R = Math.Min(Math.Min(segments(i).n1.meshD, segments(i).n2.meshD), Math.Min(segments(z).n1.meshD, segments(z).n2.meshD))

        id = CheckIfExistingElseNewPoint(x, y, R)

        addNewsegment(segments(i).n1, points(id))
        addNewsegment(points(id), segments(i).n2)
        addNewsegment(segments(z).n1, points(id))
        addNewsegment(points(id), segments(z).n2)

    End Sub ' elimiates the two segments and creates 4 new (x and y are cordinates of this intercesion) (Tested)

    ''' <summary>
    ''' True when the end coordinates are exactly equal, in the same or reversed order.
    ''' </summary>
    Function segmentsTheSame(ByVal seg1 As MeshSegment, ByVal seg2 As MeshSegment)

        Dim n1 As MeshNode, n2 As MeshNode, n3 As MeshNode, n4 As MeshNode

        n1 = seg1.n1
        n2 = seg1.n2
        n3 = seg2.n1
        n4 = seg2.n2

        If n1.x = n4.x And n1.y = n4.y And n2.x = n3.x And n2.y = n3.y Then
            Return True
        ElseIf n1.x = n3.x And n1.y = n3.y And n2.x = n4.x And n2.y = n4.y Then
            Return True
        End If
        Return False

    End Function
    ''' <summary>
    ''' Uses the forms n1 + si*s and n3 + ti*v with D = s×v, si = (w×v)/D and ti = (w×s)/D. Returns
    ''' {0}, {1} for collinear overlap, {2, a, b} when one end lies strictly inside the other
    ''' segment, or {3, qx, qy} for a crossing inside both. Example: (0,0)-(2,0) against
    ''' (1,-1)-(1,1) gives D 4, si 0.5, ti 0.5 and {3, 1, 0}.
    ''' </summary>
    Function SegmentsIntersecting(ByVal seg1 As MeshSegment, ByVal seg2 As MeshSegment)

        Dim epsilon As Double = 0.0000001 'The small value to compare float values.
        Dim n1 As MeshNode, n2 As MeshNode, n3 As MeshNode, n4 As MeshNode
        n1 = seg1.n1
        n2 = seg1.n2
        n3 = seg2.n1
        n4 = seg2.n2


        Dim s As New MeshNode(0, n2.x - n1.x, n2.y - n1.y, 0)
        Dim v As New MeshNode(0, n4.x - n3.x, n4.y - n3.y, 0)
        Dim w As New MeshNode(0, n3.x - n1.x, n3.y - n1.y, 0)
        Dim D As Double = cross2D(s, v)
        Dim sNum As Double = cross2D(w, s)
        Dim tNum As Double = cross2D(w, v)


        'This part is to identify intersection point type.
        'It's not part of intersection segment algorithm.
        ' ------------------------------------------------
        If n1.x = n4.x And n1.y = n4.y And n2.x = n3.x And n2.y = n3.y Then

            Return {0} 'They are the same segment

        ElseIf n1.x = n3.x And n1.y = n3.y And n2.x = n4.x And n2.y = n4.y Then
            Return {0} 'They are the same segment

        ElseIf Math.Abs(D) <= epsilon And Math.Abs(sNum) <= epsilon Then 'If they are collinear.

            ' Counts as overlapping if seg2's first end projects inside seg1, seg1's first end
            ' inside seg2, or seg2's second end inside seg1; bounds are inclusive, so pairs
            ' meeting at one end also return 1.
            If (0 <= dotProduct(w, s) And dotProduct(w, s) <= dotProduct(s, s) Or 0 <= -dotProduct(w, v) And -dotProduct(w, v) <= dotProduct(v, v) Or 0 <= dotProduct(w, s) + dotProduct(v, s) And dotProduct(w, s) + dotProduct(v, s) <= dotProduct(s, s)) Then
                Return {1} 'Collinear lines.
            Else
                Return {0} 'Lines are collinear, and do not intersect.
            End If

        ElseIf Math.Abs(D) <= epsilon And sNum <> 0 Then 'If Lines are parallel, and do not intersect.

            Return {0} 'Lines are parallel, and do not intersect.

        Else

            ' si places the hit along seg1 and ti along seg2; rounding to 8 decimals lets
            ' 0.999999999 count as exactly 1.
            Dim si As Double = Math.Round(tNum / D, 8)
            Dim ti As Double = Math.Round(sNum / D, 8) 'Round to eight places.

            ' Both parameters at 0 or 1 means the segments only share an end point, which needs no
            ' split.
            If (si = 1 Or si = 0) And (ti = 1 Or ti = 0) Then
                Return {0}

            ElseIf si = 1 And (ti > 0 And ti < 1) Then
                Return {2, 2, 2} 'Intersection point is q1

            ElseIf si = 0 And (ti > 0 And ti < 1) Then
                Return {2, 2, 1} 'Intersection point is q1

            ElseIf ti = 1 And (si > 0 And si < 1) Then
                Return {2, 1, 2} 'Intersection point is q2

            ElseIf ti = 0 And (si > 0 And si < 1) Then
                Return {2, 1, 1} 'Intersection point is q2

            ElseIf D <> 0 And (si >= 0 And si <= 1) And (ti >= 0 And ti <= 1) Then 'There is intersection point inside the segment.

                ' Rounded to 7 decimals, then snapped to the exact x of a vertical input or y of a
                ' horizontal one, so the new point lies exactly on those lines and matches
                ' existing points by coordinate.
                Dim qx As Double = Math.Round(n1.x + si * s.x, 7)
                Dim qy As Double = Math.Round(n1.y + si * s.y, 7)

                If n1.x = n2.x Then
                    qx = n1.x
                End If
                If n1.y = n2.y Then
                    qy = n1.y
                End If
                If n3.x = n4.x Then
                    qx = n3.x
                End If
                If n3.y = n4.y Then
                    qy = n3.y
                End If

                Return {3, qx, qy}

            Else
                Return {0}

            End If

        End If

    End Function ' checks if two segments intersect

    Function dotProduct(ByVal u, ByVal v) 'returns the dot product between vectors

        Return u.x * v.x + u.y * v.y 'dot product between given vectors.

    End Function

    ''' <summary>
    ''' Zero for parallel vectors; its sign gives the turn direction from u to v.
    ''' </summary>
    Function cross2D(ByVal u, ByVal v)

        Return u.x * v.y - u.y * v.x

    End Function

    ''' <summary>
    ''' True when (xp, yp) lies on the segment, ends included, comparing values rounded to 4
    ''' decimals. Vertical segments are handled apart so the slope never divides by zero. Example:
    ''' (1,1) against (0,0)-(2,2) gives k 1, line value 1, and both ranges hold, so True.
    ''' </summary>
    Public Function NodeInSegment(ByRef xp As Double, ByRef yp As Double, ByRef x1 As Double, ByRef y1 As Double, ByRef x2 As Double, ByRef y2 As Double)

        Dim nodes As New List(Of FENode), dx As Double, dy As Double, k As Double, x3, x4, y3, y4

        If Math.Round(x2, 4) = Math.Round(x1, 4) Then

            x3 = Math.Max(x1, x2)
            y3 = Math.Max(y1, y2)
            x4 = Math.Min(x1, x2)
            y4 = Math.Min(y1, y2)

            If Math.Round(xp, 4) = Math.Round(x1, 4) Then

                If Math.Round(yp, 4) <= Math.Round(y3, 4) And Math.Round(yp, 4) >= Math.Round(y4, 4) Then

                    Return True

                End If

            End If
            Return False
        End If

        k = (y2 - y1) / (x2 - x1)

        x3 = Math.Max(x1, x2)
        y3 = Math.Max(y1, y2)
        x4 = Math.Min(x1, x2)
        y4 = Math.Min(y1, y2)

        If Math.Round(yp, 4) = Math.Round(k * (xp - x1) + y1, 4) Then
            If Math.Round(yp, 4) <= Math.Round(y3, 4) And Math.Round(yp, 4) >= Math.Round(y4, 4) Then
                If Math.Round(xp, 4) <= Math.Round(x3, 4) And Math.Round(xp, 4) >= Math.Round(x4, 4) Then

                    Return True
                End If
            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' No field is added when the tunnel returns Nothing or an empty list; otherwise the new edge
    ''' field takes id Count + 1.
    ''' </summary>
    Public Sub addTunnelField(ByVal tunnel As tunnel, ByVal lcsoil As Double)

        Dim segmentlist As List(Of Integer)
        segmentlist = tunnel.meshFieldSegments(arcsegments, segments)
        If IsNothing(segmentlist) Then
            Exit Sub
        End If
        If segmentlist.Count = 0 Then
            Exit Sub
        End If

        meshEdgeFields.Add(New MeshFieldedge(meshEdgeFields.Count + 1, segmentlist, tunnel.meshdensity, lcsoil, tunnel.meshdensity, lcsoil))

    End Sub

    ''' <summary>
    ''' Collects ids of active segments with both ends inside the wall and adds an edge field sized
    ''' by the smaller of lcsoil and the wall's density, so 2 and 0.5 give 0.5. The field is added
    ''' even when no segment qualifies, and segment ids must already be set by AddsegmentIds.
    ''' </summary>
    Public Sub addWallField(ByVal wall As FEwall, ByVal lcsoil As Double)

        Dim segmentlist As New List(Of Integer)

        For i = 0 To segments.Count - 1
            If segments(i).Active Then
                If wall.InWall(segments(i).n1.x, segments(i).n1.y) Then
                    If wall.InWall(segments(i).n2.x, segments(i).n2.y) Then
                        segmentlist.Add(segments(i).id)
                    End If
                End If
            End If
        Next

        meshEdgeFields.Add(New MeshFieldedge(meshEdgeFields.Count + 1, segmentlist, Math.Min(lcsoil, wall.meshdensity), lcsoil, Math.Min(lcsoil, wall.meshdensity), lcsoil))

    End Sub
    ''' <summary>
    ''' Same selection as addWallField, but the gravity wall's density is used as given, without the
    ''' minimum against lcsoil.
    ''' </summary>
    Public Sub addgravityWallField(ByVal gravitywall As FEgravityWall, ByVal lcsoil As Double)

        Dim segmentlist As New List(Of Integer)

        For i = 0 To segments.Count - 1
            If segments(i).Active Then
                If gravitywall.InWall(segments(i).n1.x, segments(i).n1.y) Then
                    If gravitywall.InWall(segments(i).n2.x, segments(i).n2.y) Then
                        segmentlist.Add(segments(i).id)
                    End If
                End If
            End If
        Next

        meshEdgeFields.Add(New MeshFieldedge(meshEdgeFields.Count + 1, segmentlist, gravitywall.meshdensity, lcsoil, gravitywall.meshdensity, lcsoil))

    End Sub

    ''' <summary>
    ''' Adds a box field only when the zone asks for one. Its id, 2 × edge fields + box fields + 1,
    ''' matches the numbering outMesh writes only if every edge field was added before any box
    ''' field; with 2 edge fields the first box gets 5.
    ''' </summary>
    Friend Sub addsoilzoneField(ByVal soilzone As FEsoilzone, ByVal lcsoil As Double)

        Dim id As Integer

        If Not soilzone.UseMeshField Then
            Exit Sub
        End If
        id = meshEdgeFields.Count * 2 + meshboxfields.Count + 1
        meshboxfields.Add(New MeshFieldBox(id, soilzone.meshdensity, lcsoil, soilzone.xmin, soilzone.xmax, soilzone.ymin, soilzone.ymax))

    End Sub


    ''' <summary>
    ''' Checks each unordered pair of active segments once, since z starts after i, and passes on
    ''' pairs with both angles under 5 degrees in magnitude; calculatesegmentAngles must run first.
    ''' </summary>
    Public Sub fields_for_close_segments()


        For i = 0 To segments.Count - 1
            If segments(i).Active Then
                For z = i + 1 To segments.Count - 1
                    If segments(z).Active And z <> i Then
                        If Math.Abs(segments(z).angle) < 5 And Math.Abs(segments(i).angle) < 5 Then
                            field_for_horizontal_lines(i, z)
                        End If
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns early unless the x ranges overlap over a positive length; touching ranges count as
    ''' no overlap. Otherwise takes the vertical gap between mid heights, so mid heights 3 and 1
    ''' give 2.
    ''' </summary>
    Public Sub field_for_horizontal_lines(ByVal i As Integer, ByVal z As Integer)

        Dim maxx_Meter_x_y_for_space As Double, y_avr_i As Double, y_avr_z As Double

        If Math.Max(segments(i).n1.x, segments(i).n2.x) <= Math.Min(segments(z).n1.x, segments(z).n2.x) Or Math.Max(segments(z).n1.x, segments(z).n2.x) <= Math.Min(segments(i).n1.x, segments(i).n2.x) Then 'no overlap
            Exit Sub
        End If
        y_avr_z = (segments(z).n1.y + segments(z).n2.y) / 2
        y_avr_i = (segments(i).n1.y + segments(i).n2.y) / 2

        maxx_Meter_x_y_for_space = Math.Abs(y_avr_z - y_avr_i)

    End Sub

    ''' <summary>
    ''' Writes the script in a fixed order: points, boundary lines with the loop and surface 1,
    ''' inner lines, arcs, embedded loose points, then size fields. The writers share lineId, so
    ''' this order makes written line numbers equal the ids from AddsegmentIds. Box fields are
    ''' written only when at least one edge field exists.
    ''' </summary>
    Public Sub outMesh(ByVal outputfile)

        outPoints(outputfile)
        outExternalLoop(outputfile)
        outSegments(outputfile)
        outarcSegments(outputfile)
        outSolePoints(outputfile)

        If meshEdgeFields.Count > 0 Then

            Dim fieldlist As String
            ' The list names edge field i by 2i + 2 (2, 4, 6 ...) and box fields from 2 × edge
            ' count + 1 on, and the Min field takes the next id; 2 edge fields and 1 box field
            ' give the list 2,4,5 and Min 6.
            fieldlist = 2
            meshEdgeFields(0).recordField(outputfile)

            For i = 1 To meshEdgeFields.Count - 1
                meshEdgeFields(i).recordField(outputfile)
                fieldlist = fieldlist + "," & (2 * i + 2)
            Next

            For i = 0 To meshboxfields.Count - 1
                meshboxfields(i).recordField(outputfile)
                fieldlist = fieldlist + "," & (2 * (meshEdgeFields.Count - 1) + 2 + i + 1)
            Next

            ' The Min of the listed fields becomes the background field, and the three options
            ' turn off sizing from the boundary, point sizes and curvature so the fields alone set
            ' element size.
            outputfile.WriteLine("Field[" + (2 * meshEdgeFields.Count + meshboxfields.Count + 1).ToString + "] = Min;")
            outputfile.WriteLine("Field[" + (2 * meshEdgeFields.Count + meshboxfields.Count + 1).ToString + "].FieldsList = {" + fieldlist.ToString + "};")
            outputfile.WriteLine("Background Field = " + (2 * meshEdgeFields.Count + meshboxfields.Count + 1).ToString + ";")
            outputfile.WriteLine("Mesh.CharacteristicLengthExtendFromBoundary = 0;")
            outputfile.WriteLine("Mesh.CharacteristicLengthFromPoints = 0;")
            outputfile.WriteLine("Mesh.CharacteristicLengthFromCurvature = 0;")

        End If


    End Sub

    ''' <summary>
    ''' Writes the active outer sides as lines numbered from 1 in top, right, bottom, left order,
    ''' then a Line Loop with the next number and Plane Surface 1 over it, leaving lineId one past
    ''' the loop number for outSegments. Inactive sides are first cleared from the loop.
    ''' </summary>
    Public Sub outExternalLoop(ByVal outputfile)

        Dim i As Integer, fieldlist As String

        fieldlist = ""

        lineId = 1

        externalLoop.ClearDeactiveSegments()

        For i = 0 To externalLoop.Topsegments.Count - 1

            If externalLoop.Topsegments(i).Active Then

                ' Point ids are written plus 1, the same shift outPoints uses, so line ends refer
                ' to the written points.
                outputfile.WriteLine("Line(" & lineId & ") = {" & externalLoop.Topsegments(i).n1.id + 1 & ", " & externalLoop.Topsegments(i).n2.id + 1 & "};")
                fieldlist = fieldlist & lineId & ","

                lineId = lineId + 1
            End If

        Next

        For i = 0 To externalLoop.rightsegments.Count - 1

            If externalLoop.rightsegments(i).Active Then

                outputfile.WriteLine("Line(" & lineId & ") = {" & externalLoop.rightsegments(i).n1.id + 1 & ", " & externalLoop.rightsegments(i).n2.id + 1 & "};")
                fieldlist = fieldlist & lineId & ","

                lineId = lineId + 1

            End If
        Next

        For i = 0 To externalLoop.Bottomsegments.Count - 1

            If externalLoop.Bottomsegments(i).Active Then

                outputfile.WriteLine("Line(" & lineId & ") = {" & externalLoop.Bottomsegments(i).n1.id + 1 & ", " & externalLoop.Bottomsegments(i).n2.id + 1 & "};")
                fieldlist = fieldlist & lineId & ","

                lineId = lineId + 1

            End If
        Next

        For i = 0 To externalLoop.leftsegments.Count - 1

            If externalLoop.leftsegments(i).Active Then

                outputfile.WriteLine("Line(" & lineId & ") = {" & externalLoop.leftsegments(i).n1.id + 1 & ", " & externalLoop.leftsegments(i).n2.id + 1 & "};")
                ' No comma follows the last left side, so the loop list ends without a separator.
                fieldlist = fieldlist & lineId

                If Not i = externalLoop.leftsegments.Count - 1 Then
                    fieldlist = fieldlist + ","
                End If

                lineId = lineId + 1

            End If
        Next

        outputfile.WriteLine("Line Loop(" & lineId & ") = {" & fieldlist & "};")
        outputfile.WriteLine("Plane Surface(1) = {" & lineId & "} ;")

        lineId = lineId + 1

    End Sub
    ''' <summary>
    ''' Each active inner segment is written as a line and embedded in surface 1, so the mesh
    ''' follows it without splitting the surface.
    ''' </summary>
    Public Sub outSegments(ByVal outputfile)

        For i = 0 To segments.Count - 1
            If segments(i).Active Then
                outputfile.WriteLine("Line(" & lineId & ") = {" & segments(i).n1.id + 1 & ", " & segments(i).n2.id + 1 & "};")
                outputfile.WriteLine("Line{" & lineId & "} In Surface {1};")
                lineId = lineId + 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Gmsh reads the three points of a Circle as start, center and end; each active arc is
    ''' embedded in surface 1 like the straight lines.
    ''' </summary>
    Public Sub outarcSegments(ByVal outputfile)

        For i = 0 To arcsegments.Count - 1
            If arcsegments(i).Active Then

                outputfile.WriteLine("Circle(" & lineId & ") = {" & arcsegments(i).n1.id + 1 & ", " & arcsegments(i).n2.id + 1 & ", " & arcsegments(i).n3.id + 1 & "};")
                outputfile.WriteLine("Line{" & lineId & "} In Surface {1};")
                lineId = lineId + 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Embeds only sole nodes whose activity is True, those not already placed on segment ends by
    ''' adjustSoleNodes.
    ''' </summary>
    Public Sub outSolePoints(ByVal outputfile)

        For i = 0 To SoleNodes.Count - 1
            If SoleNodesActivity(i) Then
                outputfile.WriteLine("Point{" & SoleNodes(i) + 1 & "} In Surface {1};")
            End If
        Next

    End Sub

    ''' <summary>
    ''' Every point is written, whether used or not, with invariant culture so decimals use a dot on
    ''' any system locale; z is 0 and the fourth value is the point's mesh size.
    ''' </summary>
    Public Sub outPoints(ByVal outputfile)

        For i = 0 To points.Count - 1

            outputfile.WriteLine("Point(" & points(i).id + 1 & ") = {" & Convert.ToString(points(i).x, CultureInfo.InvariantCulture) & ", " & Convert.ToString(points(i).y, CultureInfo.InvariantCulture) & ", " & 0 & ", " & Convert.ToString(points(i).meshD, CultureInfo.InvariantCulture) & "};")

        Next

    End Sub
    ''' <summary>
    ''' Reads meshdir + MeshOutput.msh line by line. Before the $Elements header any four-token line
    ''' is taken as a node (id, x, y, z); after it, eight-token lines of element type 2 (three-node
    ''' triangles) become triangles. Node ids serve as 1-based positions in meshpointsTemp, so nodes
    ''' must be listed in order from 1.
    ''' </summary>
    Public Sub ReadMesh(ByVal meshdir, ByRef meshpointsTemp, ByRef meshTrianglesTemp)

        Dim meshdirout As String = meshdir + "MeshOutput.msh"

        Dim reader As StreamReader = New StreamReader(meshdirout)

        Dim node As Boolean
        node = True
        Dim linesplit() As String

        While reader.EndOfStream = 0

            linesplit = reader.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

            If node And linesplit.GetUpperBound(0) = 3 Then
                meshpointsTemp.Add(New MeshNode(linesplit(0), Double.Parse(linesplit(1), CultureInfo.InvariantCulture), Double.Parse(linesplit(2), CultureInfo.InvariantCulture), 0))
            ElseIf Not node And linesplit.GetUpperBound(0) = 7 Then
                If CDbl(linesplit(1)) = 2 Then
                    ' Centroid is the mean of the three vertices, so (0,0), (3,0) and (0,3) give
                    ' (1,1); AdjustMesh tests it against the top surface.
                    Dim xc As Double = (meshpointsTemp(CDbl(linesplit(5)) - 1).x + meshpointsTemp(CDbl(linesplit(6)) - 1).x + meshpointsTemp(CDbl(linesplit(7)) - 1).x) / 3
                    Dim yc As Double = (meshpointsTemp(CDbl(linesplit(5)) - 1).y + meshpointsTemp(CDbl(linesplit(6)) - 1).y + meshpointsTemp(CDbl(linesplit(7)) - 1).y) / 3

                    ' Vertices are passed first, third, second, reversing their cyclic order from
                    ' the file.
                    meshTrianglesTemp.Add(New meshTriangle(linesplit(5), linesplit(7), linesplit(6), xc, yc))
                End If

            End If

            ' The switch happens after the header line is handled, so the header itself is never
            ' read as data.
            If linesplit(0) = "$Elements" Then
                node = False
            End If

        End While

        reader.Close()

    End Sub

    ''deleete outside mesh triangles and change nodes from sole to total mesh

    Public Sub AdjustMesh(ByRef meshpointsTemp As List(Of MeshNode), ByRef meshTrianglesTemp As List(Of meshTriangle), ByRef gravitywalls As List(Of FEgravityWall), ByRef heelblocks As List(Of FEgravityWall))

        ' nodetrans maps a 1-based input node id to its new 1-based number, with 0 meaning not
        ' kept. Nodes on or below the top surface, or inside any gravity wall or heel block, are
        ' kept first and numbered in input order.
        Dim nodetrans(meshpointsTemp.Count) As Double, nodecounter As Integer
        Dim inGravitywall As Boolean
        Dim totallengthunderOld As Double
        Dim totallengthunderNew As Double

        nodecounter = 1

        For i = 0 To meshpointsTemp.Count - 1
            inGravitywall = False
            For k = 0 To gravitywalls.Count - 1
                If gravitywalls(k).InWall(meshpointsTemp(i).x, meshpointsTemp(i).y) Then
                    inGravitywall = True
                End If
            Next
            For k = 0 To heelblocks.Count - 1
                If heelblocks(k).InWall(meshpointsTemp(i).x, meshpointsTemp(i).y) Then
                    inGravitywall = True
                End If
            Next
            If TopSurface.isbelowOrOnSurface(meshpointsTemp(i).x, meshpointsTemp(i).y, 2) Or inGravitywall Then

                meshpoints.Add(meshpointsTemp(i).clone)
                nodetrans(meshpointsTemp(i).id) = nodecounter
                nodecounter = nodecounter + 1

            End If

        Next

        ' Triangles are kept when their centroid is on or below the top surface, tested here with
        ' 0 instead of the 2 used for nodes.
        For i = 0 To meshTrianglesTemp.Count - 1
            ' A kept triangle may use a dropped node, which is then kept after the others.
            If TopSurface.isbelowOrOnSurface(meshTrianglesTemp(i).xc, meshTrianglesTemp(i).yc, 0) Then

                meshtriangles.Add(meshTrianglesTemp(i).clone)

                If nodetrans(meshtriangles(meshtriangles.Count - 1).node1) = 0 Then
                    meshpoints.Add(meshpointsTemp(meshtriangles(meshtriangles.Count - 1).node1 - 1).clone)
                    nodetrans(meshtriangles(meshtriangles.Count - 1).node1) = nodecounter
                    nodecounter = nodecounter + 1
                End If

                If nodetrans(meshtriangles(meshtriangles.Count - 1).node2) = 0 Then
                    meshpoints.Add(meshpointsTemp(meshtriangles(meshtriangles.Count - 1).node2 - 1).clone)
                    nodetrans(meshtriangles(meshtriangles.Count - 1).node2) = nodecounter
                    nodecounter = nodecounter + 1

                End If
                If nodetrans(meshtriangles(meshtriangles.Count - 1).node3) = 0 Then
                    meshpoints.Add(meshpointsTemp(meshtriangles(meshtriangles.Count - 1).node3 - 1).clone)
                    nodetrans(meshtriangles(meshtriangles.Count - 1).node3) = nodecounter
                    nodecounter = nodecounter + 1
                End If
                ' Node ids are rewritten through nodetrans so they index meshpoints from 1; if
                ' only input nodes 2, 5 and 7 were kept, they become 1, 2 and 3.
                meshtriangles.Item(meshtriangles.Count - 1).node1 = nodetrans(meshtriangles.Item(meshtriangles.Count - 1).node1)
                meshtriangles.Item(meshtriangles.Count - 1).node2 = nodetrans(meshtriangles.Item(meshtriangles.Count - 1).node2)
                meshtriangles.Item(meshtriangles.Count - 1).node3 = nodetrans(meshtriangles.Item(meshtriangles.Count - 1).node3)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Writes meshpoints (id, x, y) and meshtriangles (three nodes and centroid) as space-separated
    ''' text to two fixed files, reusing file number 1 for each.
    ''' </summary>
    Public Sub WriteMeshTEST()

        FileOpen(1, "C:\Users\demo\Documents\Visual Studio 2015\Projects\FEMengine\bin\x64\Debug\model\POINTS.txt", OpenMode.Output)
        For i = 0 To meshpoints.Count - 1

            PrintLine(1, meshpoints(i).id & " " & meshpoints(i).x & " " & meshpoints(i).y)

        Next i
        FileClose(1)
        FileOpen(1, "C:\Users\demo\Documents\Visual Studio 2015\Projects\FEMengine\bin\x64\Debug\model\TRIANGLES.txt", OpenMode.Output)
        For i = 0 To meshtriangles.Count - 1

            PrintLine(1, meshtriangles(i).node1 & " " & meshtriangles(i).node2 & " " & meshtriangles(i).node3 & " " & meshtriangles(i).xc & " " & meshtriangles(i).yc)

        Next i
        FileClose(1)


    End Sub


End Class
End Namespace
