' Represents a surface as a list of triangles and answers whether a 3D point lies above it by
' casting a ray. Each constructor stores the bounding box and then fills meshTriangles. One meshes
' the given polygon planes through Gmsh. The other meshes a flat rectangle over the box, lifts
' every node onto a terrain model, and rebuilds ConformingPolygonPlanes as one polygon per
' triangle. pointaboveSurface sends a ray from a fixed point below zmin to the query point and
' counts crossings found with IntersectSurface; OnEdgePreexistingInterfacePoint and
' PreexistingEdgeNodesOnList keep an edge shared by two triangles from being counted twice.
Imports System.Linq
Imports ValriLix
Imports ValriLix.Dtm

Namespace DEEPEX2014
Public Class ConformingPolySurface

    ''' <summary>
    ''' Tolerance applied to the barycentric coordinates and the ray parameter from
    ''' IntersectSurface, so hits on a triangle edge or at the query point itself still register.
    ''' </summary>
    Dim tol_RayCast As Double = 0.00000001

    ''' <summary>
    ''' Bounding box of the surface; zmin also fixes the height of the ray origin used by
    ''' pointaboveSurface.
    ''' </summary>
    Public xmin, xmax, ymin, ymax, zmin As Double
    Public ConformingPolygonPlanes As New List(Of FEperimeter3D)
    ''' <summary>
    ''' Triangles tested by pointaboveSurface and pointOnSurface; each constructor clears and
    ''' refills this list.
    ''' </summary>
    Public meshTriangles As New List(Of surfaceTriangle)

    ''' <summary>
    ''' Creates a ConformingPolySurface containing the specified Polygonal Planes 
    ''' </summary>
    ''' <param name="xmin"></param>
    ''' <param name="xmax"></param>
    ''' <param name="ymin"></param>
    ''' <param name="ymax"></param>
    ''' <param name="zmin"></param>
    ''' <param name="ConformingPolygonPlanes"></param>
    ''' <remarks></remarks>
    Public Sub New(ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, ByRef zmin As Double, ByRef ConformingPolygonPlanes As List(Of FEperimeter3D))
        ' The planes must be stored before generateLocationMesh runs, since the mesh is built from
        ' them.
        Me.ConformingPolygonPlanes = ConformingPolygonPlanes
        Me.xmin = xmin
        Me.xmax = xmax
        Me.ymin = ymin
        Me.ymax = ymax
        Me.zmin = zmin
        generateLocationMesh()
    End Sub

    ''' <summary>
    ''' Creates a ConformingPolySurface containing the specified Polygonal Planes 
    ''' </summary>
    ''' <param name="xmin"></param>
    ''' <param name="xmax"></param>
    ''' <param name="ymin"></param>
    ''' <param name="ymax"></param>
    ''' <param name="zmin"></param>
    ''' <remarks></remarks>
    Friend Sub New(ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, ByRef zmin As Double, ByRef topopoints As List(Of Node3D), ByRef naturalsurface As Surface3D)
        Me.ConformingPolygonPlanes = ConformingPolygonPlanes
        Me.xmin = xmin
        Me.xmax = xmax
        Me.ymin = ymin
        Me.ymax = ymax
        Me.zmin = zmin
        ' The bounds are stored first because the flat mesh built here spans xmin..xmax and
        ' ymin..ymax.
        Call generateLocationMeshTopoPoints(topopoints, naturalsurface)
    End Sub

    ''' <summary>
    ''' Meshes every conforming plane with Gmsh and replaces meshTriangles with the resulting
    ''' triangles, keeping each node's coordinates. Gmsh works through files in
    ''' ModMain.GMSH3Ddirectory, so writing, running and reading must happen in this order.
    ''' </summary>
    Public Sub generateLocationMesh()
        'lsoil=10000m a large significant number
        Call meshTriangles.Clear()

        Dim mymesh As New deepex2014.Gmsh3D
        mymesh.IgnoreBox = True
        mymesh.lsoil = 10000.0# 'a large significant characteristic length
        For i = 0 To ConformingPolygonPlanes.Count - 1
            Call ConformingPolygonPlanes(i).addMesh(mymesh)
        Next i
        Call mymesh.outMesh(ModMain.GMSH3Ddirectory & "\MeshInput.geo")
        Call mymesh.rungmsh2D(ModMain.GMSH3Ddirectory)
        Call mymesh.ReadMesh(ModMain.GMSH3Ddirectory)
        'store mesh triangles
        Dim p1, p2, p3 As surfacePoint
        ' Each linear triangle becomes a surfaceTriangle with id 0, and the node order N1, N2, N3
        ' is kept; that order fixes the edge naming used in OnEdgePreexistingInterfacePoint.
        For i = 0 To mymesh.TriangleLinearElements.Count - 1
            p1 = New surfacePoint(0, mymesh.TriangleLinearElements(i).N1.x, mymesh.TriangleLinearElements(i).N1.y, mymesh.TriangleLinearElements(i).N1.z)
            p2 = New surfacePoint(0, mymesh.TriangleLinearElements(i).N2.x, mymesh.TriangleLinearElements(i).N2.y, mymesh.TriangleLinearElements(i).N2.z)
            p3 = New surfacePoint(0, mymesh.TriangleLinearElements(i).N3.x, mymesh.TriangleLinearElements(i).N3.y, mymesh.TriangleLinearElements(i).N3.z)
            Call meshTriangles.Add(New surfaceTriangle(0, p1, p2, p3))
        Next

    End Sub

    ''' <summary>
    ''' Builds a surface that follows the terrain: a flat rectangle over the bounding box is meshed,
    ''' then each node is lifted to the elevation of the natural surface's terrain model at its x,y.
    ''' </summary>
    Friend Sub generateLocationMeshTopoPoints(ByRef topopoints As List(Of Node3D), ByRef naturalsurface As Surface3D)
        Call meshTriangles.Clear()
        Dim mymesh As New deepex2014.Gmsh3D
        mymesh.IgnoreBox = True
        ' Element size is a fifth of the shorter box side; for example, a 100 by 50 box gives 10.
        mymesh.lsoil = Math.Min((xmax - xmin) / 5.0, (ymax - ymin) / 5.0)
        ' The rectangle is meshed at the height of the first topographic point, so topopoints must
        ' not be empty; this height is replaced node by node below.
        Dim zref As Double = topopoints(0).Z
        With mymesh
            .addplanarSurfaceMultiPoints({xmin, xmax, xmax, xmin}, {ymin, ymin, ymax, ymax}, {zref, zref, zref, zref})
        End With

        mymesh.AllPointsInSurfaces = True

        Call mymesh.outMesh(ModMain.GMSH3Ddirectory & "\MeshInput.geo")
        Call mymesh.rungmsh2D(ModMain.GMSH3Ddirectory)
        Call mymesh.ReadMesh(ModMain.GMSH3Ddirectory)

        Dim layer As New FEsurface3D
        Dim dtm As sDtm = naturalsurface.GetDtm()

        ' Copies the terrain triangulation into a temporary FEsurface3D so it can be queried for
        ' elevations; vertex x and y are read through sVector2 and z through sVector3.
        For Each triangle In (CType(dtm, sDtmLite).triangleList)
            Dim p1 As New surfacePoint(0, CType(dtm.GetPoint(triangle.v0), sVector2).x, CType(dtm.GetPoint(triangle.v0), sVector2).y, CType(dtm.GetPoint(triangle.v0), sVector3).z)
            Dim p2 As New surfacePoint(0, CType(dtm.GetPoint(triangle.v1), sVector2).x, CType(dtm.GetPoint(triangle.v1), sVector2).y, CType(dtm.GetPoint(triangle.v1), sVector3).z)
            Dim p3 As New surfacePoint(0, CType(dtm.GetPoint(triangle.v2), sVector2).x, CType(dtm.GetPoint(triangle.v2), sVector2).y, CType(dtm.GetPoint(triangle.v2), sVector3).z)
            Call layer.meshTriangles.Add(New surfaceTriangle(0, p1, p2, p3))
        Next


        Dim m3D As Gmsh3D
        ' Value passed to SurfaceElevationAtHorPoint with each x,y: the natural surface's Z, or
        ' its first user elevation when Zuser is set.
        Dim zall As Double = naturalsurface.Z
        If naturalsurface.Zuser IsNot Nothing Then zall = naturalsurface.Zuser(0)
        For i = 0 To mymesh.TriangleLinearElements.Count - 1
            Dim p1 As New surfacePoint(0, mymesh.TriangleLinearElements(i).N1.x, mymesh.TriangleLinearElements(i).N1.y, mymesh.TriangleLinearElements(i).N1.z)
            Dim p2 As New surfacePoint(0, mymesh.TriangleLinearElements(i).N2.x, mymesh.TriangleLinearElements(i).N2.y, mymesh.TriangleLinearElements(i).N2.z)
            Dim p3 As New surfacePoint(0, mymesh.TriangleLinearElements(i).N3.x, mymesh.TriangleLinearElements(i).N3.y, mymesh.TriangleLinearElements(i).N3.z)
            p1.z = layer.SurfaceElevationAtHorPoint(p1.x, p1.y, zall)
            p2.z = layer.SurfaceElevationAtHorPoint(p2.x, p2.y, zall)
            p3.z = layer.SurfaceElevationAtHorPoint(p3.x, p3.y, zall)
            Call meshTriangles.Add(New surfaceTriangle(0, p1, p2, p3))
        Next
        ' The planes are rebuilt from the lifted triangles, one three-vertex polygon per triangle,
        ' so addMesh later hands the terrain-following shape on to other meshes.
        Call ConformingPolygonPlanes.Clear()
        For Each tr In Me.meshTriangles
            Dim xx() As Double = {tr.p1.x, tr.p2.x, tr.p3.x}
            Dim yy() As Double = {tr.p1.y, tr.p2.y, tr.p3.y}
            Dim zz() As Double = {tr.p1.z, tr.p2.z, tr.p3.z}
            Call ConformingPolygonPlanes.Add(New FEperimeter3D(xx, yy, zz))
        Next
    End Sub

    ''' <summary>
    ''' Highest z over all vertices of all conforming planes; with no planes the start value -1e10
    ''' is returned.
    ''' </summary>
    Public Function CalcZmax() As Double
        Dim z As Double = -10000000000.0
        For i1 As Integer = 0 To ConformingPolygonPlanes.Count - 1
            For i2 As Integer = 0 To ConformingPolygonPlanes(i1).zi.GetUpperBound(0)
                z = Math.Max(z, ConformingPolygonPlanes(i1).zi(i2))
            Next
        Next
        Return z
    End Function

    ''' <summary>
    ''' Lowest z over all vertices of all conforming planes; with no planes the start value 1e10 is
    ''' returned.
    ''' </summary>
    Public Function CalcZmin() As Double
        Dim z As Double = 10000000000.0
        For i1 As Integer = 0 To ConformingPolygonPlanes.Count - 1
            For i2 As Integer = 0 To ConformingPolygonPlanes(i1).zi.GetUpperBound(0)
                z = Math.Min(z, ConformingPolygonPlanes(i1).zi(i2))
            Next
        Next
        Return z
    End Function

    ''' <summary>
    ''' Adds a regular grid of interior points at height zREF to mesh3d. Points on the rectangle
    ''' border are left out, and so is any point within DX1/5 in plan of a node already in L.
    ''' </summary>
    Friend Sub AddInternalGridPointsToMesh(ByRef mesh3d As Gmsh3D, ByRef L As List(Of Node3D), _
                           ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, _
                           ByRef DX1 As Double, ByRef zREF As Double)

        ' The counts come from a Double-to-Integer conversion, which rounds. The x span is divided
        ' into ny steps and the y span into nx steps; with an x span of 20 and DX1 = 5, ny = 4 and
        ' points go at x offsets 5, 10 and 15.
        Dim nx As Integer = (ymax - ymin) / DX1
        Dim ny As Integer = (xmax - xmin) / DX1

        Dim TolFromOtherPresentNodes As Double = DX1 / 5.0
        Dim j As Integer
        Dim p As Node3D
        Dim dd As Double
        Dim bl1 As Boolean
        For i1 As Integer = 1 To ny - 1
            For i2 As Integer = 1 To nx - 1
                p = New Node3D
                p.X = xmin + (xmax - xmin) * i1 / ny
                p.Y = ymin + (ymax - ymin) * i2 / nx
                p.Z = zREF
                dd = 0.0
                bl1 = False
                ' Linear scan over the existing nodes; the first one that is too close ends the
                ' search, and the grid point is dropped.
                For j = 0 To L.Count - 1
                    dd = Node_DistancePlan(p, L(j))
                    If dd <= TolFromOtherPresentNodes Then bl1 = True : Exit For
                Next j
                If bl1 = False Then
                    Call mesh3d.addgetPointInVolume(p.X, p.Y, p.Z)
                End If
            Next i2
        Next i1

    End Sub

    ''' <summary>
    ''' Returns True when the point lies above the surface, and False when it is below or lies on a
    ''' triangle. The ray runs from a reference point under the box to the query point, each
    ''' triangle crossing strictly between them is counted, and an odd count means the surface
    ''' separates the two points.
    ''' </summary>
    Public Function pointaboveSurface(ByVal xp As Double, ByVal yp As Double, ByVal zp As Double)
        ' The reference point sits slightly off the box centre in plan, at 49% of the way from min
        ' to max (x = 4.9 for a box from 0 to 10), and 0.15 below zmin.
        Dim lab() As Double = {xmin * 0.51 + xmax * 0.49, ymin * 0.51 + ymax * 0.49, zmin - 0.15}
        If lab(2) = 0.0 Then lab(2) = -10.37
        Dim la() As Double = {xp, yp, zp}
        Dim ab() As Double = {la(0) - lab(0), la(1) - lab(1), la(2) - lab(2)}
        Dim tot As Integer = 0
        ' Edges already counted during this call, stored as matching start and end node pairs.
        Dim oe_n1 As New List(Of surfacePoint), oe_n2 As New List(Of surfacePoint)

        Dim x() As Double = {0, 0, 0} 'x=lab+(lal-lab)*x(0) 
        For i = 0 To meshTriangles.Count - 1
            ' Starting the barycentric entries at -1 makes a triangle fail the range checks when
            ' IntersectSurface returns early for a ray parallel to it.
            x = New Double() {0, -1, -1}
            Call IntersectSurface(i, ab, lab, x)
            ' x(1) and x(2) are barycentric coordinates on the triangle and x(0) is the ray
            ' parameter. The hit is inside or on the triangle when both coordinates are in 0..1
            ' and their sum is at most 1, all within tol_RayCast.
            If x(1) >= 0.0 - tol_RayCast And x(1) <= 1.0 + tol_RayCast Then
                If x(2) >= 0.0 - tol_RayCast And x(2) <= 1.0 + tol_RayCast Then
                    If x(1) + x(2) <= 1.0 + tol_RayCast Then
                        ' A parameter between 0 and just under 1 is a crossing before the query
                        ' point; a parameter of 1 means the query point itself lies on this
                        ' triangle.
                        If x(0) > 0 And x(0) < 1 - tol_RayCast Then
                            'inside triangle
                            If Me.OnEdgePreexistingInterfacePoint(x, meshTriangles(i), oe_n1, oe_n2) = False Then tot += 1
                        ElseIf Math.Abs(x(0) - 1) <= tol_RayCast Then
                            'On surface Contact
                            Return False ' on surface
                        End If
                    End If
                End If
            End If
        Next

        ' Each crossing flips the side, so an odd count puts the query point on the other side of
        ' the surface from the reference point below it.
        If tot Mod 2 = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Decides whether a hit on a triangle edge was already counted through the neighbouring
    ''' triangle. x(1) near 0 means edge p1-p3, x(2) near 0 edge p1-p2, and x(1)+x(2) near 1 edge
    ''' p2-p3; only the first matching case is used, so a hit at a vertex is treated as an edge hit.
    ''' The edge is looked up in both directions and recorded if new, and True is returned only for
    ''' an edge already on the lists.
    ''' </summary>
    Public Function OnEdgePreexistingInterfacePoint(ByRef x() As Double, ByRef triangle As surfaceTriangle, ByRef oe_n1 As List(Of surfacePoint), ByRef oe_n2 As List(Of surfacePoint)) As Boolean

        If Math.Abs(x(1)) <= tol_RayCast Then
            If PreexistingEdgeNodesOnList(triangle.p1, triangle.p3, oe_n1, oe_n2) Then Return True
            If PreexistingEdgeNodesOnList(triangle.p3, triangle.p1, oe_n1, oe_n2) Then Return True
            oe_n1.Add(triangle.p1) : oe_n2.Add(triangle.p3)
        ElseIf Math.Abs(x(2)) <= tol_RayCast Then
            If PreexistingEdgeNodesOnList(triangle.p1, triangle.p2, oe_n1, oe_n2) Then Return True
            If PreexistingEdgeNodesOnList(triangle.p2, triangle.p1, oe_n1, oe_n2) Then Return True
            oe_n1.Add(triangle.p1) : oe_n2.Add(triangle.p2)
        ElseIf Math.Abs(x(1) + x(2) - 1.0) <= tol_RayCast Then
            If PreexistingEdgeNodesOnList(triangle.p2, triangle.p3, oe_n1, oe_n2) Then Return True
            If PreexistingEdgeNodesOnList(triangle.p3, triangle.p2, oe_n1, oe_n2) Then Return True
            oe_n1.Add(triangle.p2) : oe_n2.Add(triangle.p3)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Finds a stored edge whose start equals pi and whose end equals pj. Coordinates must match
    ''' exactly, which holds when neighbouring triangles carry the same node coordinates.
    ''' </summary>
    Public Function PreexistingEdgeNodesOnList(ByRef pi As surfacePoint, ByRef pj As surfacePoint, ByRef oe_n1 As List(Of surfacePoint), ByRef oe_n2 As List(Of surfacePoint)) As Boolean

        For i = 0 To oe_n1.Count - 1

            If oe_n1(i).x = pi.x Then
                If oe_n1(i).y = pi.y Then
                   If oe_n1(i).z = pi.z Then
                       If oe_n2(i).x = pj.x Then
                           If oe_n2(i).y = pj.y Then
                               If oe_n2(i).z = pj.z Then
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
    ''' Solves la + t*lab = p1 + u*(p2-p1) + v*(p3-p1) for the triangle with index id as a 3x3
    ''' system and writes (t, u, v) into x. A zero determinant means the ray is parallel to the
    ''' triangle or the triangle is degenerate, and x is then left unchanged.
    ''' </summary>
    Public Sub IntersectSurface(ByRef id As Integer, ByRef lab() As Double, ByRef la() As Double, ByRef x() As Double) 'lab is the direction la is the known point
        'lab equivalent of u, lal equivalent of v , (vmin,vmax) and wmin,wmax are not implemented in this version

        Dim ax(2, 2) As Double
        ax(0, 0) = -lab(0) : ax(1, 0) = -lab(1) : ax(2, 0) = -lab(2)
        ax(0, 1) = meshTriangles(id).p2.x - meshTriangles(id).p1.x : ax(1, 1) = meshTriangles(id).p2.y - meshTriangles(id).p1.y : ax(2, 1) = meshTriangles(id).p2.z - meshTriangles(id).p1.z
        ax(0, 2) = meshTriangles(id).p3.x - meshTriangles(id).p1.x : ax(1, 2) = meshTriangles(id).p3.y - meshTriangles(id).p1.y : ax(2, 2) = meshTriangles(id).p3.z - meshTriangles(id).p1.z
        Dim det1 As Double = LinearAlgebra3D.det3x3(ax)
        If det1 = 0.0 Then Return

        Dim o(2) As Double
        o(0) = la(0) - meshTriangles(id).p1.x
        o(1) = la(1) - meshTriangles(id).p1.y
        o(2) = la(2) - meshTriangles(id).p1.z
        x = LinearAlgebra3D.solve3x3(ax, o)

    End Sub

    ''' <summary>
    ''' True when any triangle reports the point as within it; the test itself is done by
    ''' surfaceTriangle.withinTriangle.
    ''' </summary>
    Public Function pointOnSurface(ByVal xo As Double, ByVal yo As Double, ByVal zo As Double) As Boolean
        For i = 0 To meshTriangles.Count - 1
            If meshTriangles(i).withinTriangle(xo, yo, zo) = True Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' Adds each conforming plane's geometry to an external mesh, in list order.
    ''' </summary>
    Public Sub addMesh(ByRef mesh3d As Gmsh3D)
        For i = 0 To ConformingPolygonPlanes.Count - 1
            Call ConformingPolygonPlanes(i).addMesh(mesh3d)
        Next i
    End Sub

    Public Sub addMeshBoundaries(ByRef mesh3d As Gmsh3D)

    End Sub


End Class
End Namespace
