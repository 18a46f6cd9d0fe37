' Represents a soil or mesh zone polygon for a finite-element model. The constructors copy the
' zone's vertices into a closed ring and a bounding box. AddinMesh adds the ring's edges to a
' mesh, and findElements keeps the ids of elements whose (xc, yc) falls inside the ring. Each
' inside test draws a segment from a point beyond the upper-right of the box to the query point
' and counts edge crossings found by SegmentsIntersecting. recordStage writes one material change
' per kept id, so findElements must run before it.
Imports System.Math

Namespace DEEPEX2014

Friend Class FEsoilzone
    Public mysoilzone As MOD_SoilZone.SoilZone
    Public ElementIds As New List(Of Integer)
    Public xmax As Double
    Public ymax As Double
    Public xmin As Double
    Public ymin As Double
    Public active As Boolean = False
    ''' <summary>
    ''' The ring is closed because the constructors append the first point again, so edge i runs
    ''' from index i to i+1 and loops stop at Count - 2.
    ''' </summary>
    Dim xp As New List(Of Double)
    Dim yp As New List(Of Double)
    Public UseMeshField As Boolean = False
    Public meshdensity As Double = 1.0

    Public Sub New(mysoilzone As MOD_SoilZone.SoilZone)

        Me.mysoilzone = mysoilzone.Clone
        ' The bounds start at plus or minus 10,000,000, so coordinates beyond that range never
        ' move them. An empty PT throws at PT(0) below.
        xmax = -10000000
        ymax = -10000000
        xmin = 10000000
        ymin = 10000000
        For i = 0 To mysoilzone.PT.Count - 1
            xmax = Math.Max(xmax, mysoilzone.PT(i).X)
            ymax = Math.Max(ymax, mysoilzone.PT(i).Y)
            xmin = Math.Min(xmin, mysoilzone.PT(i).X)
            ymin = Math.Min(ymin, mysoilzone.PT(i).Y)
        Next
        For i = 0 To mysoilzone.PT.Count - 1
            Me.xp.Add(mysoilzone.PT(i).X)
            Me.yp.Add(mysoilzone.PT(i).Y)
        Next
        Me.xp.Add(mysoilzone.PT(0).X)
        Me.yp.Add(mysoilzone.PT(0).Y)
        UseMeshField = mysoilzone.UseCustomFEmesh
        Me.meshdensity = mysoilzone.MeshDensity
    End Sub


    Public Sub New(mysoilzone As MOD_MeshZone.MeshZone)

        xmax = -10000000
        ymax = -10000000
        xmin = 10000000
        ymin = 10000000
        For i = 0 To mysoilzone.PT.Count - 1
            xmax = Math.Max(xmax, mysoilzone.PT(i).X)
            ymax = Math.Max(ymax, mysoilzone.PT(i).Y)
            xmin = Math.Min(xmin, mysoilzone.PT(i).X)
            ymin = Math.Min(ymin, mysoilzone.PT(i).Y)
        Next
        For i = 0 To mysoilzone.PT.Count - 1
            Me.xp.Add(mysoilzone.PT(i).X)
            Me.yp.Add(mysoilzone.PT(i).Y)
        Next
        Me.xp.Add(mysoilzone.PT(0).X)
        Me.yp.Add(mysoilzone.PT(0).Y)
        ' A mesh zone is always flagged to use its own mesh density.
        UseMeshField = True
        Me.meshdensity = mysoilzone.MeshDensity

    End Sub


    'add the boundary in the mesh
    Public Sub AddinMesh(ByRef mesh As meshGMSH, lsoil As Double)
        ' Each edge's two ends are looked up or created as mesh points, with lsoil passed along,
        ' and then joined by a segment, including the closing edge.
        For i = 0 To Me.xp.Count - 2
            Dim ip As Integer = mesh.CheckIfExistingElseNewPoint(Me.xp(i), Me.yp(i), lsoil, True)
            Dim ip2 As Integer = mesh.CheckIfExistingElseNewPoint(Me.xp(i + 1), Me.yp(i + 1), lsoil, True)
            mesh.addsegment(New MeshSegment(mesh.points(ip), mesh.points(ip2)))
        Next
    End Sub

    Public Sub findElements(SoilElements As List(Of FEquadTriangle))

        ' The list is rebuilt on each call, so element ids from earlier calls do not accumulate.
        ElementIds.Clear()
        For i = 0 To SoilElements.Count - 1
            If Me.withinperimeteR(SoilElements(i).xc, SoilElements(i).yc) = True Then
                ElementIds.Add(SoilElements(i).eleId)
            End If
        Next

    End Sub

    Public Function withinperimeteR(xo As Double, yo As Double) As Boolean
        Dim cnt As Integer = 0
        Dim xz, yz As Double
        ' The far end always lies beyond the maximum. For example, xmax = 20 gives xz = 23.4, xmax
        ' = -10 gives -8.3, and 0 would give 0, so it is replaced by 1.
        xz = Me.xmax + Abs(0.17 * Me.xmax)
        If xz = 0 Then xz = 1
        yz = Me.ymax + Abs(0.063 * Me.ymax)
        If yz = 0 Then yz = 1
        For i = 0 To Me.xp.Count - 2

            Dim reply = SegmentsIntersecting(
            New MeshSegment(New MeshNode(0, xp(i), yp(i), 0), New MeshNode(0, xp(i + 1), yp(i + 1), 0)),
            New MeshSegment(New MeshNode(0, xz, yz, 0), New MeshNode(0, xo, yo, 0)))
            ' A point lying on an edge counts as inside at once. Where the ray only passes through
            ' a vertex, that vertex is taken as lying on the non-positive side of the ray, and an
            ' edge along the ray is not counted.
            If reply(0) = 1 Then
                If xo >= Min(xp(i), xp(i + 1)) And xo <= Max(xp(i), xp(i + 1)) And yo >= Min(yp(i), yp(i + 1)) And yo <= Max(yp(i), yp(i + 1)) Then Return True
            ElseIf reply(0) = 2 Then
                ' A single-value reply means both parameters hit segment ends. Because the far end
                ' lies outside the box, this can only mean the query point is a vertex. reply(1) =
                ' 1 means the query point lies inside an edge.
                If reply.Length = 1 OrElse reply(1) = 1 Then Return True
                ' When the ray passes through vertex i (reply(2) = 1), k picks i+1, and the
                ' reverse. So k is the edge end that is off the ray.
                Dim k As Integer = If(reply(2) = 1, i + 1, i)
                ' For a far point of (10,10) and a query of (0,0), a vertex at (5,0) gives 100 -
                ' 50 = 50 and is counted, while (0,5) gives -50 and is not.
                If (xo - xz) * (yp(k) - yz) - (yo - yz) * (xp(k) - xz) > 0 Then cnt = cnt + 1
            ElseIf reply(0) = 3 Then
                cnt = cnt + 1
            End If
        Next
        ' An even number of crossings means the point is outside.
        If cnt Mod 2 = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns an array whose first value is a code: 0 for no hit, 1 for collinear, 2 for a touch
    ''' at a segment end, and 3 for a proper crossing followed by its rounded x and y.
    ''' </summary>
    Function SegmentsIntersecting(ByVal seg1 As MeshSegment, ByVal seg2 As MeshSegment)

        Dim tol As Double = 0.0000001
        Dim l1p1 As MeshNode = seg1.n1
        Dim l1p2 As MeshNode = seg1.n2
        Dim l2p1 As MeshNode = seg2.n1
        Dim l2p2 As MeshNode = seg2.n2

        ' t is the parameter along seg1 (the edge) and s is the parameter along seg2 (the ray),
        ' both taken from 2D cross products.
        Dim v1 As New MeshNode(0, l1p2.x - l1p1.x, l1p2.y - l1p1.y, 0)
        Dim v2 As New MeshNode(0, l2p2.x - l2p1.x, l2p2.y - l2p1.y, 0)
        Dim v3 As New MeshNode(0, l2p1.x - l1p1.x, l2p1.y - l1p1.y, 0)

        Dim denom As Double = cross2D(v1, v2)
        Dim numer1 As Double = cross2D(v3, v1)
        Dim numer2 As Double = cross2D(v3, v2)

        ' Identical or reversed segments report no intersection.
        If l1p1.x = l2p2.x And l1p1.y = l2p2.y And l1p2.x = l2p1.x And l1p2.y = l2p1.y Then
            Return {0}
        ElseIf l1p1.x = l2p1.x And l1p1.y = l2p1.y And l1p2.x = l2p2.x And l1p2.y = l2p2.y Then
            Return {0}
        End If

        'Collinear
        If Abs(denom) <= tol And Abs(numer1) <= tol Then
            Return {1}
        End If

        ' Parallel and non intersecting - 
        If Abs(denom) <= tol And numer1 <> 0 Then
            Return {0}
        End If

        ' Rounding to 8 decimals lets the exact 0 and 1 comparisons below catch hits at an end.
        Dim t As Double = Math.Round(numer2 / denom, 8)
        Dim s As Double = Math.Round(numer1 / denom, 8)

        If (t = 1 Or t = 0) And (s = 1 Or s = 0) Then
            Return {2}
        ElseIf t = 1 And (s > 0 And s < 1) Then
            ' For {2, a, b}, a is 2 when the hit is at an end of the edge and 1 when it is at an
            ' end of the ray. b is 1 for the start of that segment and 2 for its end.
            Return {2, 2, 2}
        ElseIf t = 0 And (s > 0 And s < 1) Then
            Return {2, 2, 1}
        ElseIf s = 1 And (t > 0 And t < 1) Then
            Return {2, 1, 2}
        ElseIf s = 0 And (t > 0 And t < 1) Then
            Return {2, 1, 1}
        End If

        ' Segements intersecting 
        If denom <> 0 And (t >= 0 And t <= 1) And (s >= 0 And s <= 1) Then
            Return {3, Math.Round(l1p1.x + t * v1.x, 8), Math.Round(l1p1.y + t * v1.y, 8)}
        End If

        ' No intersection
        Return {0}

    End Function

    Function dotProduct(ByVal u, ByVal v)
        Return u.x * v.x + u.y * v.y
    End Function

    Function cross2D(ByVal u, ByVal v)
        Return u.x * v.y - u.y * v.x
    End Function

    Function distance(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double)
        Return Math.Sqrt((x1 - x2) ^ 2 + (y1 - y2) ^ 2)
    End Function

    Public Sub recordStage(outputFile, stg, boring)
        If Not Me.active Then Exit Sub
        If Me.mysoilzone.IsActive(stg) = True And Me.mysoilzone.SoilIndex(stg) > -1 Then
            For i = 0 To ElementIds.Count - 1
                ' The material index adds the layer count, the Concrete upper bound and the
                ' stage's soil index. For example, 3 layers, a bound of 1 and index 2 give 6.
                outputFile.WriteLine(
                "changeElementMaterial " & ElementIds(i) & " " & (boring.MyLayers.Count + MOD_3D_Project.Project3D.Concrete.GetUpperBound(0) + Me.mysoilzone.SoilIndex(stg)))
            Next
        End If
    End Sub

End Class

Friend Class FEstoneColumn
    Public soilzoneFE As FEsoilzone
    Dim stonecolumn As MOD_StoneColumn.StoneColumn

    Public Sub New(ByRef stonecolumn As MOD_StoneColumn.StoneColumn)
        ' The zone wrapper is built from the column's MyZone.
        Me.stonecolumn = stonecolumn.clone
        Me.soilzoneFE = New FEsoilzone(stonecolumn.MyZone)
    End Sub


End Class
End Namespace
