' Keeps the boundary segments of a 2D mesh in four side lists, classifies how two segments meet,
' carries per-node displacement results, and sorts values together with an id array.
' EliminateDegeneracies tests one segment against every active boundary segment through
' SegmentsIntersecting, which builds on cross2D and dotProduct. Any boundary segment with an
' endpoint of the tested segment strictly inside it is split in two at that node. The split
' original is only deactivated, and ClearDeactiveSegments removes such entries later, from the
' left list. resultGravityWall copies per-node displacements onto its triangles, and Sorts orders
' an array while moving an id array in step.
Namespace DEEPEX2014
Public Class MultiMeshSegment
    ''' <summary>
    ''' Each side list can grow during EliminateDegeneracies, which inserts two pieces in front of
    ''' every segment it deactivates.
    ''' </summary>
    Public Topsegments As New List(Of MeshSegment)
    Public Bottomsegments As New List(Of MeshSegment)
    Public rightsegments As New List(Of MeshSegment)
    Public leftsegments As New List(Of MeshSegment)

    ''' <summary>
    ''' The Add methods take an untyped parameter, so an argument that is not a MeshSegment fails
    ''' only at run time, when the list's Add converts it.
    ''' </summary>
    Public Sub AddTopSegment(ByVal segment)
        Topsegments.Add(segment)
    End Sub

    Public Sub AddleftSegment(ByVal segment)
        leftsegments.Add(segment)
    End Sub

    Public Sub AddrightSegment(ByVal segment)
        rightsegments.Add(segment)
    End Sub

    Public Sub AddbottomSegment(ByVal segment)
        Bottomsegments.Add(segment)
    End Sub

    ''' <summary>
    ''' Splits boundary segments at T-junctions with seg, so that seg's endpoint becomes a shared
    ''' node of the boundary.
    ''' </summary>
    Public Sub EliminateDegeneracies(ByVal seg As MeshSegment)
        'Top Segment
        For i = Topsegments.Count - 1 To 0 Step -1
            If Topsegments(i).Active = True Then
                Dim res = SegmentsIntersecting(seg, Topsegments(i))
                ' AndAlso matters here because the {0} and {1} results have one element, so res(1)
                ' is read only after res(0) is 2. A result of 2,2 means an endpoint of seg lies
                ' strictly inside this segment, and res(2) names it: 1 for seg.n1, 2 for seg.n2.
                If res(0) = 2 AndAlso res(1) = 2 Then
                    If res(2) = 1 Then
                        Topsegments(i).Active = False
                        ' The first Insert reads the original at index i before it moves to i+1,
                        ' and the second reads it at i+1. The order becomes old.n1→node,
                        ' node→old.n2, then the inactive original.
                        Topsegments.Insert(i, New MeshSegment(seg.n1, Topsegments(i).n2))
                        Topsegments.Insert(i, New MeshSegment(Topsegments(i + 1).n1, seg.n1))
                    ElseIf res(2) = 2 Then
                        Topsegments(i).Active = False
                        Topsegments.Insert(i, New MeshSegment(seg.n2, Topsegments(i).n2))
                        Topsegments.Insert(i, New MeshSegment(Topsegments(i + 1).n1, seg.n2))
                    End If
                End If
            End If
        Next
        'Left segments
        For i = leftsegments.Count - 1 To 0 Step -1
            If leftsegments(i).Active = True Then
                Dim res = SegmentsIntersecting(seg, leftsegments(i))
                If res(0) = 2 AndAlso res(1) = 2 Then
                    If res(2) = 1 Then
                        leftsegments(i).Active = False
                        leftsegments.Insert(i, New MeshSegment(seg.n1, leftsegments(i).n2))
                        leftsegments.Insert(i, New MeshSegment(leftsegments(i + 1).n1, seg.n1))
                    ElseIf res(2) = 2 Then
                        leftsegments(i).Active = False
                        leftsegments.Insert(i, New MeshSegment(seg.n2, leftsegments(i).n2))
                        leftsegments.Insert(i, New MeshSegment(leftsegments(i + 1).n1, seg.n2))
                    End If
                End If
            End If
        Next
        'Right Segments
        For i = rightsegments.Count - 1 To 0 Step -1
            If rightsegments(i).Active = True Then
                Dim res = SegmentsIntersecting(seg, rightsegments(i))
                If res(0) = 2 AndAlso res(1) = 2 Then
                    If res(2) = 1 Then
                        rightsegments(i).Active = False
                        rightsegments.Insert(i, New MeshSegment(seg.n1, rightsegments(i).n2))
                        rightsegments.Insert(i, New MeshSegment(rightsegments(i + 1).n1, seg.n1))
                    ElseIf res(2) = 2 Then
                        rightsegments(i).Active = False
                        rightsegments.Insert(i, New MeshSegment(seg.n2, rightsegments(i).n2))
                        rightsegments.Insert(i, New MeshSegment(rightsegments(i + 1).n1, seg.n2))
                    End If
                End If
            End If
        Next
        'Bottom Segments
        For i = Bottomsegments.Count - 1 To 0 Step -1
            If Bottomsegments(i).Active = True Then
                Dim res = SegmentsIntersecting(seg, Bottomsegments(i))
                If res(0) = 2 AndAlso res(1) = 2 Then
                    If res(2) = 1 Then
                        Bottomsegments(i).Active = False
                        Bottomsegments.Insert(i, New MeshSegment(seg.n1, Bottomsegments(i).n2))
                        Bottomsegments.Insert(i, New MeshSegment(Bottomsegments(i + 1).n1, seg.n1))
                    ElseIf res(2) = 2 Then
                        Bottomsegments(i).Active = False
                        Bottomsegments.Insert(i, New MeshSegment(seg.n2, Bottomsegments(i).n2))
                        Bottomsegments.Insert(i, New MeshSegment(Bottomsegments(i + 1).n1, seg.n2))
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Returns {0} when there is nothing to act on, {1} for collinear overlap, {2, a, b} for a
    ''' T-junction and {3, x, y} for a proper crossing at point (x, y).
    ''' </summary>
    Public Function SegmentsIntersecting(seg1 As MeshSegment, seg2 As MeshSegment)
        'assume u=v1-v0 and v=v3-v2
        Dim u As New MeshNode(0, seg1.n2.x - seg1.n1.x, seg1.n2.y - seg1.n1.y, 0)
        Dim v As New MeshNode(0, seg2.n2.x - seg2.n1.x, seg2.n2.y - seg2.n1.y, 0)
        Dim w As New MeshNode(0, seg2.n1.x - seg1.n1.x, seg2.n1.y - seg1.n1.y, 0)
        ' Dperp is zero for parallel segments, and k is zero as well when seg2.n1 lies on seg1's
        ' line, which makes the segments collinear.
        Dim Dperp As Double = cross2D(u, v)
        Dim k As Double = cross2D(w, u)
        Dim t As Double = cross2D(w, v)
        'the two segments are subsets of the same line and identical node case

        If seg1.n1.x = seg2.n2.x And seg1.n1.y = seg2.n2.y And seg1.n2.x = seg2.n1.x And seg1.n2.y = seg2.n1.y Then
            Return {0}
        ElseIf seg1.n1.x = seg2.n1.x And seg1.n1.y = seg2.n1.y And seg1.n2.x = seg2.n2.x And seg1.n2.y = seg2.n2.y Then
            Return {0}
        End If

        If (Dperp = 0) And (k = 0) Then
            ' And binds tighter than Or. Overlap holds if seg2.n1 projects inside seg1 or seg1.n1
            ' projects inside seg2.
            If (0 <= dotProduct(w, u)) And (dotProduct(w, u) <= dotProduct(u, u)) Or (0 <= -dotProduct(w, v)) And (-dotProduct(w, v) <= dotProduct(v, v)) Then
                'returns whether thery overlap or not
                Return {1}
            Else
                'checks if the two segments are collinear but dont overlap
                Return {0}
            End If
        Else

            If (Dperp = 0) And Not k = 0 Then
                Return {0}
            End If

            ' ksī is the position along seg1 and kt the position along seg2, each 0 at n1 and 1 at
            ' n2. For seg1 (1,0)-(1,2) and seg2 (0,0)-(2,0), Dperp=-4, t=0 and k=-2, so ksī=0 and
            ' kt=0.5, which yields {2,2,1}.
            Dim ksī As Double = t / Dperp
            Dim kt As Double = k / Dperp
            ' When an endpoint meets an endpoint, the segments share a node and nothing is split.
            ' Endpoint cases match only on exactly equal computed values.
            If (ksī = 1 Or ksī = 0) And (kt = 1 Or kt = 0) Then
                Return {0}
            End If
            If ksī = 1 And (kt > 0 And kt < 1) Then
                Return {2, 2, 2}
            End If
            If ksī = 0 And (kt > 0 And kt < 1) Then
                Return {2, 2, 1}
            End If
            If kt = 1 And (ksī > 0 And ksī < 1) Then
                Return {2, 1, 2}
            End If
            If kt = 0 And (ksī > 0 And ksī < 1) Then
                Return {2, 1, 1}
            End If
            ' For seg1 (0,0)-(2,0) and seg2 (1,-1)-(1,1), Dperp=4 and ksī=kt=0.5, giving {3,1,0}.
            If Not Dperp = 0 And (ksī >= 0 And ksī <= 1) And (kt >= 0 And kt <= 1) Then
                'the segments  intersect creating a new one
                Return {3.0, seg1.n1.x + ksī * u.x, seg1.n1.y + ksī * u.y}
            Else
                Return {0}
            End If
        End If
    End Function
    ''' <summary>
    ''' Both helpers are late-bound and accept any objects that have x and y members.
    ''' </summary>
    Public Function dotProduct(ByVal u, ByVal v)
        Return u.x * v.x + u.y * v.y
    End Function
    Public Function cross2D(ByVal u, ByVal v)
        Return u.x * v.y - u.y * v.x
    End Function

    ''' <summary>
    ''' Removes inactive entries from leftsegments only, restarting the scan after each RemoveAt
    ''' because the indexes after it shift.
    ''' </summary>
    Public Sub ClearDeactiveSegments()
        Dim loop1 = False
        While loop1 = False
            If leftsegments.Count = 0 Then
                Exit While
            End If
            For i = 0 To leftsegments.Count - 1
                If leftsegments(i).Active = False Then
                    leftsegments.RemoveAt(i)
                    Exit For
                ElseIf i = leftsegments.Count - 1 Then
                    ' The loop stops only when a full scan reaches the last index without finding
                    ' an inactive segment.
                    loop1 = True
                End If
            Next
        End While
    End Sub
End Class


Public Class resultGravityWall
    Public Nodes As New List(Of TriangleNet.Geometry.Vertex)
    Public ux As New List(Of Double)
    Public uy As New List(Of Double)
    Public TriangleList As New List(Of ResultTriangle)
    Public active As Boolean

    Public Sub clear()
        Nodes.Clear()
        ux.Clear()
        uy.Clear()
        TriangleList.Clear()
    End Sub
    ''' <summary>
    ''' Node IDs are 1-based, so ID-1 indexes ux and uy, and both lists need at least as many
    ''' entries as the largest node ID.
    ''' </summary>
    Public Sub updateTrianglesDu()
        For i1 = 0 To TriangleList.Count - 1
            TriangleList(i1).ux(0) = ux(TriangleList(i1).Nodei.ID - 1)
            TriangleList(i1).ux(1) = ux(TriangleList(i1).nodej.ID - 1)
            TriangleList(i1).ux(2) = ux(TriangleList(i1).nodek.ID - 1)
            ' The vertical displacement uy is written into the triangle's uz slots.
            TriangleList(i1).uz(0) = uy(TriangleList(i1).Nodei.ID - 1)
            TriangleList(i1).uz(1) = uy(TriangleList(i1).nodej.ID - 1)
            TriangleList(i1).uz(2) = uy(TriangleList(i1).nodek.ID - 1)
        Next
    End Sub
End Class

Module Sorts
    ''' <summary>
    ''' Sorts a ascending over the inclusive range l..r and applies every swap to id as well, so id
    ''' follows each value.
    ''' </summary>
    Public Sub quicksort(ByRef a As Double(), ByRef id As Integer(), l As Integer, r As Integer)
        If r > l Then
            Dim i As Integer = part(a, id, l, r)
            quicksort(a, id, l, i - 1)
            quicksort(a, id, i + 1, r)
        End If
    End Sub
    ''' <summary>
    ''' Lomuto partition with a(r) as the pivot, where equal values stay to its right. For a={3,1,2}
    ''' and id={0,1,2}, the result is a={1,2,3}, id={1,2,0} and a return of 1.
    ''' </summary>
    Public Function part(ByRef a As Double(), ByRef id As Integer(), l As Integer, r As Integer)
        Dim i As Integer = l
        Dim tempSortid As Integer
        Dim tempSorta As Double
        Dim p As Double = a(r)
        Dim idp As Integer = id(r)
        For k = l To r - 1
            If a(k) < p Then
                tempSorta = a(k)
                a(k) = a(i)
                a(i) = tempSorta

                tempSortid = id(k)
                id(k) = id(i)
                id(i) = tempSortid
                i = i + 1
            End If
        Next
        ' The pivot moves into slot i, the first slot not below it, and the value that was there
        ' goes to r.
        a(r) = a(i)
        a(i) = p
        id(r) = id(i)
        id(i) = idp

        Return i
    End Function

End Module

End Namespace
