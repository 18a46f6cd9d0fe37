Namespace DEEPEX2014
Public Class tunnelFillerFE
    Public xc, ztop, zbottom, theta, thetabot As Double
    Public stg_activity As Boolean()
    Public matid As Integer
    Public rho As Double
    Dim xi(1), yi(1) As Double


    Public OriginalSoilNodes As New List(Of FENode) 'those are the soil nodes that lie on the soil to filler material boundary 
    Public Nodes As New List(Of FENode)
    Public Elements As New List(Of FEquadTriangle)

    Sub New(ByRef matid As Integer, ByRef rho As Double, ByRef xc As Double, ByRef ztop As Double, ByRef zbottom As Double, ByRef theta As Double, ByRef thetabot As Double, ByRef isActive As Boolean())
        Me.xc = xc
        Me.ztop = ztop
        Me.zbottom = zbottom
        Me.theta = theta
        Me.thetabot = thetabot
        Me.stg_activity = isActive
        Me.matid = matid
        Me.rho = rho

    End Sub

    Sub getIntersections(ByRef N As List(Of MeshNode), ByRef xo As Double, ByRef yo As Double)
        Dim ya, yb As Double, segChk As Object
        Dim planeStart = 1000000.0
        Dim planeEnd = -1000000.0

        For i = 0 To N.Count - 1
            planeStart = Math.Min(planeStart, N(i).x + xo)
            planeEnd = Math.Max(planeEnd, N(i).x + xo)
        Next
        planeStart -= 10.0
        planeEnd += 10.0

        ' The top plane is z = x·tan(theta) + ztop, sampled 10 units beyond the outline's x range
        ' so it spans the whole outline; with theta = 0 and ztop = -5 both ends sit at z = -5.
        ya = planeStart * Math.Tan(theta) + ztop
        yb = planeEnd * Math.Tan(theta) + ztop
        Dim count As Integer = 0
        ' Only code 3 counts, so an outline vertex lying exactly on the plane is not recorded, and
        ' only the first two crossings are kept.
        For i = 0 To N.Count - 2
            segChk = SegmentsIntersecting(New MeshSegment(New MeshNode(0, N(i).x + xo, N(i).y + yo, 0), New MeshNode(0, N(i + 1).x + xo, N(i + 1).y + yo, 0)), New MeshSegment(New MeshNode(0, planeStart, ya, 0), New MeshNode(0, planeEnd, yb, 0)))
            If segChk(0) = 3 Then
                xi(count) = segChk(1)
                yi(count) = segChk(2)
                count += 1
                If count = 2 Then Exit For
            End If
        Next
    End Sub
    Function SegmentsIntersecting(ByVal seg1 As MeshSegment, ByVal seg2 As MeshSegment) As Object
        Dim tolerance As Double = 1.0 * 10.0 ^ -7.0
        'intersect will be defined as: 
        'code 0: no intersection
        'code 1: Collinear (and no error)
        'code 2: The intersection node is the end node of seg1
        'code 3: The intersection node is not an end node of seg1
        Dim piX1, piY1, piX2, piY2, PaX, PaY, PbX, PbY As Double
        piX1 = seg1.n1.x
        piY1 = seg1.n1.y
        piX2 = seg1.n2.x
        piY2 = seg1.n2.y

        PaX = seg2.n1.x
        PaY = seg2.n1.y
        PbX = seg2.n2.x
        PbY = seg2.n2.y

        Dim u As New MeshNode(0, piX2 - piX1, piY2 - piY1, 0)
        Dim v As New MeshNode(0, PbX - PaX, PbY - PaY, 0)
        Dim p1 As New MeshNode(0, PaX - piX1, PaY - piY1, 0)

        Dim uv As Double = cross2D(u, v)
        Dim p1u As Double = cross2D(p1, u)
        Dim p1v As Double = cross2D(p1, v)
        ' Identical segments, in either direction, report no intersection rather than collinear.
        If piX1 = PbX And piY1 = PbY And piX2 = PaX And piY2 = PaY Then Return New Integer(0) {}
        If piX1 = PaX And piY1 = PaY And piX2 = PbX And piY2 = PbY Then Return New Integer(0) {}
        'first check if the segments are parallel
        If Math.Abs(uv) <= tolerance And Math.Abs(p1u) <= tolerance Then 'return 1
            Return New Integer(0) {1}

        ElseIf Math.Abs(uv) <= tolerance And p1u <> 0.0 Then 'return 0
            Return New Integer(0) {}
        Else
            'if not perralel 

            Dim k1 As Double = Math.Round(p1v / uv, 8)
            Dim k2 As Double = Math.Round(p1u / uv, 8)


            'next check if they intersect at the startpoint of the first node
            If (k1 = 1 Or k1 = 0) And (k2 = 1 Or k2 = 0) Then
                Return New Integer(0) {2}
            ElseIf (k1 = 1 And (k2 > 0 And k2 < 1)) Then
                ' In code-2 arrays the second value is 2 when the hit is an endpoint of seg1 and 1
                ' for seg2; the third value is 1 for that segment's n1 and 2 for n2.
                Return New Integer(2) {2, 2, 2}
            ElseIf k1 = 0 And (k2 > 0 And k2 < 1) Then
                Return New Integer(2) {2, 2, 1}
            ElseIf k2 = 1 And (k1 > 0 And k1 < 1) Then
                Return New Integer(2) {2, 1, 2}
            ElseIf k2 = 0 And (k1 > 0 And k1 < 1) Then
                Return New Integer(2) {2, 1, 1}

            ElseIf uv <> 0.0 And (k1 >= 0 And k1 <= 1) And (k2 >= 0 And k2 <= 1) Then
                Return New Double(2) {3, Math.Round(piX1 + k1 * u.x, 8), Math.Round(piY1 + k1 * u.y, 8)}
            End If
        End If

        Return New Integer(0) {}
    End Function
    Function cross2D(ByVal u As Object, ByVal v As Object) As Object

        Return u.x * v.y - u.y * v.x

    End Function

    Sub record(outputFile, stg)


        If stg_activity(stg) = True Then
            For i = 0 To Elements.Count - 1
                Elements(i).recordBodyLoadnew(outputFile)
            Next
        Else
            For i = 0 To Nodes.Count - 1
                outputFile.WriteLine("NodeDeactivate " & Nodes(i).id)
            Next
            For i = 0 To Elements.Count - 1
                outputFile.WriteLine("EleDeactivate " & Elements(i).eleId)
            Next
        End If
    End Sub

    Function isInside(ByRef xp As Double, ByRef zp As Double) As Boolean

        ' Both bounds shift up by 1e-6, so the top boundary counts as inside and the bottom
        ' boundary as outside.
        If zp <= xp * Math.Tan(theta) + ztop + 0.000001 Then
            If zp > xp * Math.Tan(thetabot) + zbottom + 0.000001 Then
                Return True
            End If
        End If
        Return False


    End Function

    ''' <summary>
    ''' This uses the crossings stored by getIntersections, so that method must run first.
    ''' </summary>
    Friend Sub AddinMesh(ByRef mesh As meshGMSH, ByRef meshdensity As Double)
        'add first point in C
        Dim C As Double = mesh.CheckIfExistingElseNewPoint(xi(0), yi(0), meshdensity, True)
        'add second point
        Dim D As Double = mesh.CheckIfExistingElseNewPoint(xi(1), yi(1), meshdensity, True)
        'make a CD segment line 
        Dim CD As New MeshSegment(mesh.points(C), mesh.points(D))
        'add the CD segment line in the mesh.segments()

        mesh.addsegment(CD)
    End Sub

    Sub adjustNodes()


        'We must change the fillerTriangles original node id to the new node id if the old node has a Newid
        Dim OldToNewIds(Nodes(Nodes.Count - 1).id) As Integer
        For i = 0 To OldToNewIds.GetUpperBound(0)
            OldToNewIds(i) = -1
        Next
        'record nodes id change for the Oldnodes which are only in the Original nodes of the filler
        For i = 0 To OriginalSoilNodes.Count - 1
            ' This pairing is by position: OriginalSoilNodes(i) is replaced by Nodes(i). For
            ' example, ids 12 → 40 turn every element corner 12 into 40.
            OldToNewIds(OriginalSoilNodes(i).id) = Nodes(i).id
        Next

        For i = 0 To Elements.Count - 1
            If OldToNewIds(Elements(i).N1.id) <> -1 Then Elements(i).N1.id = OldToNewIds(Elements(i).N1.id)
            If OldToNewIds(Elements(i).N2.id) <> -1 Then Elements(i).N2.id = OldToNewIds(Elements(i).N2.id)
            If OldToNewIds(Elements(i).N3.id) <> -1 Then Elements(i).N3.id = OldToNewIds(Elements(i).N3.id)
            If OldToNewIds(Elements(i).N4.id) <> -1 Then Elements(i).N4.id = OldToNewIds(Elements(i).N4.id)
            If OldToNewIds(Elements(i).N5.id) <> -1 Then Elements(i).N5.id = OldToNewIds(Elements(i).N5.id)
            If OldToNewIds(Elements(i).N6.id) <> -1 Then Elements(i).N6.id = OldToNewIds(Elements(i).N6.id)
        Next
    End Sub
End Class
End Namespace
