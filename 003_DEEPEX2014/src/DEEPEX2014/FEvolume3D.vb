' Represents a closed 3D region by a list of surface triangles and answers geometric queries
' against it. calculateMinMaxCord must run after the triangles are loaded, because InExternalBox,
' pointInVolume, pointInVolumeExcludeSurface and getTopBottomForXY all read the bounding-box
' fields it fills. Point containment casts a segment from a point outside the box to the query
' point. IntersectSurface solves that segment against each triangle, crossings are counted by
' parity, and OnEdgePreexistingInterfacePoint keeps a hit on a shared edge from being counted
' twice. The same triangle list is also exported to a Gmsh3D mesh and turned into triangle and
' wireframe buffers for drawing.
Imports DEEPEX2014

Namespace DEEPEX2014
Public Class FEvolume3D
    Public matid As Integer
    Public Ko As Double
    Public meshTriangles As New List(Of surfaceTriangle)
    Public xmin As Double
    Public ymin As Double
    Public zmin As Double
    Public xmax As Double
    Public ymax As Double
    Public zmax As Double
    Public roundOrder As Integer = 8
    ''' <summary>
    ''' Two elevations closer than this are treated as one in getTopBottomForXY.
    ''' </summary>
    Public tolEle As Double = 0.0001
    ''' <summary>
    ''' Slack on the segment and barycentric parameters in the cast tests, so hits exactly on an
    ''' edge, a vertex or the query point are not lost to rounding.
    ''' </summary>
    Private tol_RayCast As Double = 0.00000001
    Public graphics3D As GraphicsObjectInt
    Sub calculateMinMaxCord()
        ' Starts from ±1e8 sentinels so the first triangle replaces them; with no triangles the
        ' fields keep these sentinels and every minimum exceeds its maximum.
        xmin = 100000000
        ymin = 100000000
        zmin = 100000000
        xmax = -100000000
        ymax = -100000000
        zmax = -100000000
        For k1 = 0 To Me.meshTriangles.Count - 1
            xmin = Math.Min(xmin, Math.Min(Math.Min(Me.meshTriangles(k1).p1.x, Me.meshTriangles(k1).p2.x), Me.meshTriangles(k1).p3.x))
            ymin = Math.Min(ymin, Math.Min(Math.Min(Me.meshTriangles(k1).p1.y, Me.meshTriangles(k1).p2.y), Me.meshTriangles(k1).p3.y))
            zmin = Math.Min(zmin, Math.Min(Math.Min(Me.meshTriangles(k1).p1.z, Me.meshTriangles(k1).p2.z), Me.meshTriangles(k1).p3.z))
            xmax = Math.Max(xmax, Math.Max(Math.Max(Me.meshTriangles(k1).p1.x, Me.meshTriangles(k1).p2.x), Me.meshTriangles(k1).p3.x))
            ymax = Math.Max(ymax, Math.Max(Math.Max(Me.meshTriangles(k1).p1.y, Me.meshTriangles(k1).p2.y), Me.meshTriangles(k1).p3.y))
            zmax = Math.Max(zmax, Math.Max(Math.Max(Me.meshTriangles(k1).p1.z, Me.meshTriangles(k1).p2.z), Me.meshTriangles(k1).p3.z))
        Next
    End Sub
    ''' <summary>
    ''' Reorders meshTriangles into these groups: xc equal to xmin, then xc equal to xmax, then yc
    ''' equal to ymin, then yc equal to ymax, then all the rest. The parameters shadow the fields of
    ''' the same names, so the bounds come from the caller, and every comparison is exact. A
    ''' triangle matching more than one bound is added once per match, so the new list can be longer
    ''' than the old one.
    ''' </summary>
    Public Sub SortTrianglesOnBoundaries(ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double)
        Dim tempTri As New List(Of surfaceTriangle)
        For k1 = 0 To meshTriangles.Count - 1
            If meshTriangles(k1).xc = xmin Then tempTri.Add(meshTriangles(k1))
        Next
        For k1 = 0 To meshTriangles.Count - 1
            If meshTriangles(k1).xc = xmax Then tempTri.Add(meshTriangles(k1))
        Next
        For k1 = 0 To meshTriangles.Count - 1
            If meshTriangles(k1).yc = ymin Then tempTri.Add(meshTriangles(k1))
        Next
        For k1 = 0 To meshTriangles.Count - 1
            If meshTriangles(k1).yc = ymax Then tempTri.Add(meshTriangles(k1))
        Next
        ' Collects the triangles that matched none of the four bounds, so every triangle appears
        ' at least once in the new list.
        For k1 = 0 To meshTriangles.Count - 1
            If meshTriangles(k1).yc <> ymax Then
                If meshTriangles(k1).yc <> ymin Then
                    If meshTriangles(k1).xc <> xmax Then
                        If meshTriangles(k1).xc <> xmin Then
                            tempTri.Add(meshTriangles(k1))
                        End If
                    End If
                End If
            End If
        Next
        Me.meshTriangles = tempTri
    End Sub
    ''' <summary>
    ''' Hands each triangle to the mesh as a planar surface given by its x, y and z coordinate
    ''' arrays, in list order.
    ''' </summary>
    Public Overridable Sub AddMesh(ByRef Mesh3D As Gmsh3D)
        For k1 = 0 To meshTriangles.Count - 1
            Mesh3D.addplanarSurfaceMultiPoints({meshTriangles(k1).p1.x, meshTriangles(k1).p2.x, meshTriangles(k1).p3.x}, {meshTriangles(k1).p1.y, meshTriangles(k1).p2.y, meshTriangles(k1).p3.y}, {meshTriangles(k1).p1.z, meshTriangles(k1).p2.z, meshTriangles(k1).p3.z})
        Next
    End Sub
    ''' <summary>
    ''' True as soon as any triangle's withinTriangle accepts the point; False for an empty list.
    ''' </summary>
    Public Function pointOnSurface(ByVal xp As Double, ByRef yp As Double, ByRef zp As Double) As Boolean
        For k1 = 0 To meshTriangles.Count - 1
            If meshTriangles(k1).withinTriangle(xp, yp, zp) = True Then Return True
        Next
        Return False
    End Function
    ''' <summary>
    ''' Parity test that returns True for an odd number of crossings between an outside start point
    ''' and the query point. It also returns True when the query point lies on a triangle.
    ''' </summary>
    Public Function pointInVolume(ByVal xp As Double, ByVal yp As Double, ByVal zp As Double)
        ' Start of the cast segment, pushed below each minimum by a different fraction. For
        ' example, xmin = 10 gives 6.3 and xmin = -10 gives -13.7, so the start is outside the box
        ' whenever the minimum is not zero.
        Dim lab As Double() = {Me.xmin - Math.Abs(Me.xmin) * 0.37, Me.ymin - Math.Abs(Me.ymin) * 0.53, Me.zmin - Math.Abs(Me.zmin) * 2.77}
        ' A zero minimum gives a zero start coordinate, which still touches the box, so a fixed
        ' negative value is used instead.
        If lab(0) = 0 Then lab(0) = -10.23
        If lab(1) = 0 Then lab(1) = -10.15
        If lab(2) = 0 Then lab(2) = -10.37
        Dim lbc As Double() = {xp, yp, zp}
        ' Segment direction from the start to the query point; with this length the segment
        ' parameter is 1 exactly at the query point.
        Dim lac As Double() = {lbc(0) - lab(0), lbc(1) - lab(1), lbc(2) - lab(2)}
        Dim interS As Integer = 0
        Dim tempInt As Double() = New Double(2) {}
        ' Parallel lists of edge end points already counted during this query, filled and checked
        ' by OnEdgePreexistingInterfacePoint.
        Dim listP1Tri As New List(Of surfacePoint)
        Dim listP2Tri As New List(Of surfacePoint)
        For k1 = 0 To Me.meshTriangles.Count - 1
            ' Reset for each triangle. If IntersectSurface exits on a zero determinant, the -1
            ' parameters fail the checks below and the triangle is ignored.
            tempInt = New Double() {0, -1, -1}
            Me.IntersectSurface(k1, lac, lab, tempInt)
            ' These nested tests accept u >= 0, v >= 0 and u + v <= 1 within tolerance, meaning
            ' the hit lies inside or on the triangle.
            If tempInt(1) >= 0 - Me.tol_RayCast And tempInt(1) <= 1 + Me.tol_RayCast Then
                If tempInt(2) >= 0 - Me.tol_RayCast And tempInt(2) <= 1 + Me.tol_RayCast Then
                    If tempInt(1) + tempInt(2) <= 1 + Me.tol_RayCast Then
                        ' Only crossings strictly between the start and the query point are
                        ' counted.
                        If tempInt(0) > 0 And tempInt(0) < 1 - Me.tol_RayCast Then
                            If Me.OnEdgePreexistingInterfacePoint(tempInt, Me.meshTriangles(k1), listP1Tri, listP2Tri) = True Then
                                Continue For
                            End If
                            interS = interS + 1
                        ElseIf Math.Abs(tempInt(0) - 1) <= Me.tol_RayCast Then
                            Return True
                        End If
                    End If
                End If
            End If
        Next
        If interS Mod 2 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Inclusive test against the box from calculateMinMaxCord; a point on a face of the box counts
    ''' as inside.
    ''' </summary>
    Public Function InExternalBox(ByVal xp As Double, ByVal yp As Double, ByVal zp As Double) As Boolean
        If xp >= xmin Then
            If xp <= xmax Then
                If yp >= ymin Then
                    If yp <= ymax Then
                        If zp >= zmin Then
                            If zp <= zmax Then Return True
                        End If
                    End If
                End If
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same cast as pointInVolume, except that a query point lying on a triangle returns False, so
    ''' only strictly interior points pass.
    ''' </summary>
    Public Function pointInVolumeExcludeSurface(ByVal xp As Double, ByVal yp As Double, ByVal zp As Double)
        Dim lab As Double() = {Me.xmin - Math.Abs(Me.xmin) * 0.37, Me.ymin - Math.Abs(Me.ymin) * 0.53, Me.zmin - Math.Abs(Me.zmin) * 2.77}
        If lab(0) = 0 Then lab(0) = -10.23
        If lab(1) = 0 Then lab(1) = -10.15
        If lab(2) = 0 Then lab(2) = -10.37
        Dim lbc As Double() = {xp, yp, zp}
        Dim lac As Double() = {lbc(0) - lab(0), lbc(1) - lab(1), lbc(2) - lab(2)}
        Dim interS As Integer = 0
        Dim tempInt As Double() = New Double(2) {}
        Dim listP1Tri As New List(Of surfacePoint)
        Dim listP2Tri As New List(Of surfacePoint)
        For k1 = 0 To Me.meshTriangles.Count - 1
            tempInt = New Double() {0, -1, -1}
            Me.IntersectSurface(k1, lac, lab, tempInt)
            If tempInt(1) >= 0 - Me.tol_RayCast And tempInt(1) <= 1 + Me.tol_RayCast Then
                If tempInt(2) >= 0 - Me.tol_RayCast And tempInt(2) <= 1 + Me.tol_RayCast Then
                    If tempInt(1) + tempInt(2) <= 1 + Me.tol_RayCast Then
                        If tempInt(0) > 0 And tempInt(0) < 1 - Me.tol_RayCast Then
                            If Me.OnEdgePreexistingInterfacePoint(tempInt, Me.meshTriangles(k1), listP1Tri, listP2Tri) = True Then
                                Continue For
                            End If
                            interS = interS + 1
                        ElseIf Math.Abs(tempInt(0) - 1) <= Me.tol_RayCast Then
                            Return False
                        End If
                    End If
                End If
            End If
        Next
        If interS Mod 2 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Takes the solved parameters x = {t, u, v} and detects a hit on a triangle edge: u ≈ 0 is
    ''' edge p1-p3, v ≈ 0 is edge p1-p2, and u + v ≈ 1 is edge p2-p3. If that edge was already
    ''' recorded in either direction it returns True, so a crossing through an edge shared by two
    ''' neighbouring triangles is counted once. Otherwise it records the edge and returns False.
    ''' Because of the ElseIf order, a vertex hit is handled as its first matching edge.
    ''' </summary>
    Public Function OnEdgePreexistingInterfacePoint(ByRef x As Double(), ByRef triangle As surfaceTriangle, ByRef oe_n1 As List(Of surfacePoint), ByRef oe_n2 As List(Of surfacePoint)) As Boolean
        If Math.Abs(x(1)) <= tol_RayCast Then
            If Me.PreexistingEdgeNodesOnList(triangle.p1, triangle.p3, oe_n1, oe_n2) = True Then Return True
            If Me.PreexistingEdgeNodesOnList(triangle.p3, triangle.p1, oe_n1, oe_n2) = True Then Return True
            oe_n1.Add(triangle.p1)
            oe_n2.Add(triangle.p3)
        ElseIf Math.Abs(x(2)) <= tol_RayCast Then
            If Me.PreexistingEdgeNodesOnList(triangle.p1, triangle.p2, oe_n1, oe_n2) = True Then Return True
            If Me.PreexistingEdgeNodesOnList(triangle.p2, triangle.p1, oe_n1, oe_n2) = True Then Return True
            oe_n1.Add(triangle.p1)
            oe_n2.Add(triangle.p2)
        ElseIf Math.Abs(x(1) + x(2) - 1) <= tol_RayCast Then
            If Me.PreexistingEdgeNodesOnList(triangle.p2, triangle.p3, oe_n1, oe_n2) = True Then Return True
            If Me.PreexistingEdgeNodesOnList(triangle.p3, triangle.p2, oe_n1, oe_n2) = True Then Return True
            oe_n1.Add(triangle.p2)
            oe_n2.Add(triangle.p3)
        End If
        Return False
    End Function
    ''' <summary>
    ''' Looks for the pair (pi, pj) at the same index of the two lists, by exact coordinate
    ''' equality. Only this one orientation is checked, so callers try both.
    ''' </summary>
    Public Function PreexistingEdgeNodesOnList(ByRef pi As surfacePoint, ByRef pj As surfacePoint, ByRef oe_n1 As List(Of surfacePoint), ByRef oe_n2 As List(Of surfacePoint)) As Boolean
        For k1 = 0 To oe_n1.Count - 1
            If oe_n1(k1).x = pi.x Then
                If oe_n1(k1).y = pi.y Then
                    If oe_n1(k1).z = pi.z Then
                        If oe_n2(k1).x = pj.x Then
                            If oe_n2(k1).y = pj.y Then
                                If oe_n2(k1).z = pj.z Then
                                    Return True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Solves A + t·d = p1 + u·(p2 - p1) + v·(p3 - p1) for x = {t, u, v}, where the argument named
    ''' lab is the direction d and la is the start A. Column 0 holds -d so all unknowns sit on the
    ''' left, and b = A - p1.
    ''' </summary>
    Public Sub IntersectSurface(ByRef id As Integer, ByRef lab As Double(), ByRef la As Double(), ByRef x As Double())
        Dim matA As Double(,) = New Double(2, 2) {}
        matA(0, 0) = -lab(0)
        matA(1, 0) = -lab(1)
        matA(2, 0) = -lab(2)
        matA(0, 1) = meshTriangles(id).p2.x - meshTriangles(id).p1.x
        matA(1, 1) = meshTriangles(id).p2.y - meshTriangles(id).p1.y
        matA(2, 1) = meshTriangles(id).p2.z - meshTriangles(id).p1.z

        matA(0, 2) = meshTriangles(id).p3.x - meshTriangles(id).p1.x
        matA(1, 2) = meshTriangles(id).p3.y - meshTriangles(id).p1.y
        matA(2, 2) = meshTriangles(id).p3.z - meshTriangles(id).p1.z
        Dim det As Double = LinearAlgebra3D.det3x3(matA)
        ' A zero determinant means the segment is parallel to the triangle's plane or the triangle
        ' is degenerate; x is then left as the caller set it.
        If det = 0 Then Exit Sub
        Dim b As Double() = New Double(2) {}
        b(0) = la(0) - meshTriangles(id).p1.x
        b(1) = la(1) - meshTriangles(id).p1.y
        b(2) = la(2) - meshTriangles(id).p1.z
        ' x is ByRef, so the solved array replaces the caller's array.
        x = LinearAlgebra3D.solve3x3(matA, b)
    End Sub
    ''' <summary>
    ''' Finds the top and bottom surface elevations above and below (x, y). ztop and zbot are
    ''' written only when exactly two distinct elevations are found. Outside the box, or with none,
    ''' one or more than two elevations, they keep the caller's values.
    ''' </summary>
    Public Overridable Sub getTopBottomForXY(ByRef x As Double, ByRef y As Double, ByRef ztop As Double, ByRef zbot As Double)

        If x < xmin Or x > xmax Then Exit Sub
        If y < ymin Or y > ymax Then Exit Sub
        Dim temp_z As New List(Of Double)
        For k1 = 0 To meshTriangles.Count - 1
            If Me.meshTriangles(k1).withinTriangleHor(x, y) = True Then
                Dim Z As Double = Me.meshTriangles(k1).getZfromXY(x, y)
                Dim addZ As Boolean = True
                For k2 = 0 To temp_z.Count - 1
                    ' Elevations within tolEle merge, keeping the first one seen. For example, 5.0
                    ' and 5.00005 become one value, so with 2.0 also present ztop = 5.0 and zbot =
                    ' 2.0.
                    If Math.Abs(temp_z(k2) - Z) < tolEle Then
                        addZ = False
                    End If
                Next
                If addZ = True Then temp_z.Add(Z)
            End If
        Next
        If temp_z.Count = 2 Then
            ztop = Math.Max(temp_z(0), temp_z(1))
            zbot = Math.Min(temp_z(0), temp_z(1))
        ElseIf temp_z.Count = 0 Or temp_z.Count = 1 Then
            Exit Sub
        End If
    End Sub
    ''' <summary>
    ''' Builds buffers in which no vertex is shared between triangles: 9 floats per triangle for
    ''' vertices, normals and colors, and indices 3k, 3k+1, 3k+2. Triangle 2 occupies slots 18 to 26
    ''' and indices 6, 7, 8.
    ''' </summary>
    Public Overridable Sub updateGraphics(ByRef color As Color)
        Dim g3D1 As New GraphicsObjectInt
        Dim ntri As Integer = Me.meshTriangles.Count
        g3D1.vertices = New Single(9 * ntri - 1) {}
        g3D1.normals = New Single(9 * ntri - 1) {}
        g3D1.colors = New Single(9 * ntri - 1) {}
        g3D1.indices = New Int32(3 * ntri - 1) {}
        Dim count As Integer = 0
        Dim dx1 As Single
        Dim dx2 As Single
        Dim dx3 As Single
        For k1 = 0 To Me.meshTriangles.Count - 1
            g3D1.vertices(count * 9) = Me.meshTriangles(k1).p1.x
            g3D1.vertices(count * 9 + 1) = Me.meshTriangles(k1).p1.y
            g3D1.vertices(count * 9 + 2) = Me.meshTriangles(k1).p1.z
            g3D1.vertices(count * 9 + 3) = Me.meshTriangles(k1).p2.x
            g3D1.vertices(count * 9 + 4) = Me.meshTriangles(k1).p2.y
            g3D1.vertices(count * 9 + 5) = Me.meshTriangles(k1).p2.z
            g3D1.vertices(count * 9 + 6) = Me.meshTriangles(k1).p3.x
            g3D1.vertices(count * 9 + 7) = Me.meshTriangles(k1).p3.y
            g3D1.vertices(count * 9 + 8) = Me.meshTriangles(k1).p3.z
            ' One flat normal per triangle, copied to all three of its vertices.
            Me.meshTriangles(k1).normal(dx1, dx2, dx3)
            g3D1.normals(count * 9) = dx1
            g3D1.normals(count * 9 + 1) = dx2
            g3D1.normals(count * 9 + 2) = dx3
            g3D1.normals(count * 9 + 3) = dx1
            g3D1.normals(count * 9 + 4) = dx2
            g3D1.normals(count * 9 + 5) = dx3
            g3D1.normals(count * 9 + 6) = dx1
            g3D1.normals(count * 9 + 7) = dx2
            g3D1.normals(count * 9 + 8) = dx3
            ' The color's 0-255 channels are scaled to 0-1 and repeated for every vertex.
            g3D1.colors(count * 9) = color.R / 255
            g3D1.colors(count * 9 + 1) = color.G / 255
            g3D1.colors(count * 9 + 2) = color.B / 255
            g3D1.colors(count * 9 + 3) = color.R / 255
            g3D1.colors(count * 9 + 4) = color.G / 255
            g3D1.colors(count * 9 + 5) = color.B / 255
            g3D1.colors(count * 9 + 6) = color.R / 255
            g3D1.colors(count * 9 + 7) = color.G / 255
            g3D1.colors(count * 9 + 8) = color.B / 255
            g3D1.indices(3 * count) = 3 * count
            g3D1.indices(3 * count + 1) = 3 * count + 1
            g3D1.indices(3 * count + 2) = 3 * count + 2
            count = count + 1
        Next
        ' The wireframe shares the same vertex array and draws each triangle as three line
        ' segments; triangle 2 gives index pairs 6-7, 7-8 and 8-6. Its colors are allocated but
        ' not filled here.
        g3D1.Wirevertices = g3D1.vertices
        g3D1.Wirecolors = New Single(9 * ntri - 1) {}
        g3D1.Wireindices = New Int32(6 * ntri - 1) {}
        count = 0
        For k1 = 0 To Me.meshTriangles.Count - 1
            g3D1.Wireindices(6 * count) = 3 * count
            g3D1.Wireindices(6 * count + 1) = 3 * count + 1
            g3D1.Wireindices(6 * count + 2) = 3 * count + 1
            g3D1.Wireindices(6 * count + 3) = 3 * count + 2
            g3D1.Wireindices(6 * count + 4) = 3 * count + 2
            g3D1.Wireindices(6 * count + 5) = 3 * count
            count = count + 1
        Next
        Me.graphics3D = g3D1
    End Sub
    ''' <summary>
    ''' Needs updateGraphics to have run first, since graphics3D is otherwise Nothing.
    ''' </summary>
    Public Overridable Sub renderGraphics()
        Me.graphics3D.renderingStyle = 1
        Me.graphics3D.drawGraphicsOpacity(0.5)
    End Sub
End Class
End Namespace
