Imports DEEPEX2014

''' <summary>
''' The 2D mesher's collinear overlaps and its kept triangles, and the generic tunnel section copied
''' onto one that already holds areas, each run on plain input through the program's own routines.
''' </summary>
Public Class MesherAndTunnelSectionTests

    <Fact>
    Public Sub CollinearSegmentsOfOppositeDirectionThatPartlyOverlapAreFound()
        ' (0,0)-(2,0) and (3,0)-(1,0): each holds only the other's second end, so they overlap:
        ' type 1 (it was 0, no overlap, and both stayed as duplicate lines)
        Dim m As New meshGMSH(-10, -10, 10, 10, 1.0, Nothing)
        Dim s1 As New MeshSegment(New MeshNode(0, 0.0, 0.0, 1.0), New MeshNode(1, 2.0, 0.0, 1.0))
        Dim s2 As New MeshSegment(New MeshNode(2, 3.0, 0.0, 1.0), New MeshNode(3, 1.0, 0.0, 1.0))
        Assert.Equal(1, CInt(m.SegmentsIntersecting(s1, s2)(0)))
    End Sub

    <Fact>
    Public Sub SlopedCollinearOverlapSplitsIntoPiecesThatDoNotOverlap()
        ' on y = x in a domain with top-left corner (0,10): (2,2)-(7,7) and (4,4)-(9,9) become
        ' 2-4, 4-7 and 7-9, spanning 7 in x together (the corner order gave 4-7, 7-2, 2-9: 15)
        Dim m As New meshGMSH(0, 0, 10, 10, 1.0, Nothing)
        Dim a = m.CheckIfExistingElseNewPoint(2.0, 2.0, 1.0)
        Dim b = m.CheckIfExistingElseNewPoint(7.0, 7.0, 1.0)
        Dim c = m.CheckIfExistingElseNewPoint(4.0, 4.0, 1.0)
        Dim d = m.CheckIfExistingElseNewPoint(9.0, 9.0, 1.0)
        m.addNewsegment(m.points(a), m.points(b))
        m.addNewsegment(m.points(c), m.points(d))
        m.EliminateCollinearSegments({1}, 0, 1)
        Dim span As Double = 0
        For Each s In m.segments
            If s.Active Then span += Math.Abs(s.n2.x - s.n1.x)
        Next
        Assert.Equal(7.0, span, 9)
    End Sub

    <Fact>
    Public Sub KeptTriangleWithAVertexAboveGroundUsesAKeptNode()
        ' ground at 10; nodes (1,0), (5,0) and (3,11), the last above ground; the triangle's
        ' centroid is below, so it is kept and its third node is kept node 3 (it was node 0)
        Dim ground As New FEsurfaces
        ground.addPoint(0.0, 10.0, 10.0)
        ground.addPoint(10.0, 10.0, 10.0)
        Dim m As New meshGMSH(0, 0, 10, 10, 1.0, ground)
        Dim nodes As New List(Of MeshNode) From {
            New MeshNode(1, 1.0, 0.0, 0), New MeshNode(2, 5.0, 0.0, 0), New MeshNode(3, 3.0, 11.0, 0)}
        Dim tris As New List(Of meshTriangle) From {New meshTriangle(1, 2, 3, 3.0, 11.0 / 3)}
        m.AdjustMesh(nodes, tris, New List(Of FEgravityWall), New List(Of FEgravityWall))
        Assert.Equal(1, m.meshtriangles.Count)
        Assert.Equal(3, m.meshtriangles(0).node3)
        Assert.Equal(3, m.meshpoints.Count)
    End Sub

    <Fact>
    Public Sub TunnelSectionCopiedOntoOneWithAnAreaHoldsOnlyTheCopiedArea()
        ' the target holds one area and the source one: after copyfrom the target holds 1 area
        ' (it was 2, the stale area kept beside the copy)
        Dim src As New genericTunnelSection
        src.Areas.Add(New MeshPolySegment)
        Dim dst As New genericTunnelSection
        dst.Areas.Add(New MeshPolySegment)
        dst.copyfrom(src)
        Assert.Equal(1, dst.Areas.Count)
    End Sub
End Class
