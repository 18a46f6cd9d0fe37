' Builds a triangulated top surface for a soil layer from scattered (x, y, ztop) points, and turns
' it into arrays for 3D drawing. A layerGEO3D passes its points and a bounding box to
' TriangleMeshGEO3D, which meshes the box with Gmsh with every vertex at the _Nan marker
' elevation. It then gives exact-match vertices their measured elevation and fills the remaining
' marked vertices by nearest-neighbour or plane extrapolation. The basic mesh can then be sampled
' on a regular grid into bicubic patches, whose triangles fill CubicMesh. updateGraphics packs
' either that mesh or TriangleSmoothedMesh into vertex, normal, color and index arrays. Each stage
' reads the previous stage's output, so the calls must run in that order.
Namespace DEEPEX2014

Public Class TriangleMeshGEO3D
    Public Triangles As New List(Of surfaceTriangle)
    ''' <summary>
    ''' Marks an elevation as not yet known: meshes are built at this z, and the fill steps
    ''' overwrite only vertices still equal to it, so a measured elevation of exactly -99999 would
    ''' also be treated as unknown.
    ''' </summary>
    Dim _Nan As Integer = -99999

    ''' <summary>
    ''' Builds new points for every vertex, keeping x and y and setting z to zel, so the source mesh
    ''' is left unchanged.
    ''' </summary>
    Public Function singleElevationCopy(ByRef zel As Double) As TriangleMeshGEO3D

        Dim newtriangleMesh As New TriangleMeshGEO3D

        For Each tri As surfaceTriangle In Triangles
            newtriangleMesh.Triangles.Add(New surfaceTriangle(0, _
                                 New surfacePoint(0, tri.p1.x, tri.p1.y, zel),
                                 New surfacePoint(0, tri.p2.x, tri.p2.y, zel),
                                 New surfacePoint(0, tri.p3.x, tri.p3.y, zel)))

        Next
        Return newtriangleMesh

    End Function


    ''' <summary>
    ''' Rebuilds each triangle from its own three points, so whatever the constructor derives from
    ''' the vertices (later read through plane, xc, yc and normal) is computed again after z values
    ''' were edited in place.
    ''' </summary>
    Public Sub ResetPlaneCoordinates()
        For i = 0 To Me.Triangles.Count - 1
            Me.Triangles(i) = New surfaceTriangle(0, Me.Triangles(i).p1, Me.Triangles(i).p2, Me.Triangles(i).p3)

        Next
    End Sub


    ''' <summary>
    ''' Clears the mesh, has Gmsh triangulate the rectangle with each data point embedded, and
    ''' copies the resulting elements back as triangles. x and y must have equal counts because y is
    ''' indexed by x's loop.
    ''' </summary>
    Friend Sub TriangleMeshCreation(ByRef lsoil As Double,
                    ByRef x As List(Of Double), ByRef y As List(Of Double), ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double)
        Me.Triangles.Clear()
        Dim lsoilsurface As New Gmsh3D

        lsoilsurface.IgnoreBox = True
        lsoilsurface.lsoil = lsoil

        Dim z As Double = _Nan

        ' The boundary and data points all use the marker z, so every vertex read back starts out
        ' as unknown.
        lsoilsurface.addplanarSurfaceMultiPoints({xmin, xmax, xmax, xmin}, {ymin, ymin, ymax, ymax}, {z, z, z, z})

        ' ImposeKnownPoints later matches vertices to these points by exact coordinate equality,
        ' so only vertices whose coordinates survive the file round trip unchanged receive
        ' measured values.
        For lc = 0 To x.Count - 1
            lsoilsurface.addgetPoint(x(lc), y(lc), z)

        Next
        lsoilsurface.useDelaunay = True
        lsoilsurface.AllPointsInSurfaces = True
        ' The input file, the Gmsh run and the reader all use the same directory, so these three
        ' calls must stay in this order.
        lsoilsurface.outMesh(ModMain.GMSH3Ddirectory & "\MeshInput.geo")
        lsoilsurface.rungmsh2D(ModMain.GMSH3Ddirectory)

        lsoilsurface.ReadMesh(ModMain.GMSH3Ddirectory)

        ' Each triangle gets its own three new point objects, so a node shared by several
        ' triangles exists once per triangle and is filled separately by each later step.
        For i = 0 To lsoilsurface.TriangleLinearElements.Count - 1

            Dim p1 As New surfacePoint(0, lsoilsurface.TriangleLinearElements(i).N1.x,
                                      lsoilsurface.TriangleLinearElements(i).N1.y, lsoilsurface.TriangleLinearElements(i).N1.z)
            Dim p2 As New surfacePoint(0, lsoilsurface.TriangleLinearElements(i).N2.x,
                                       lsoilsurface.TriangleLinearElements(i).N2.y, lsoilsurface.TriangleLinearElements(i).N2.z)
            Dim p3 As New surfacePoint(0, lsoilsurface.TriangleLinearElements(i).N3.x,
                                       lsoilsurface.TriangleLinearElements(i).N3.y, lsoilsurface.TriangleLinearElements(i).N3.z)
            Me.Triangles.Add(New surfaceTriangle(0, p1, p2, p3))
        Next
    End Sub

    ''' <summary>
    ''' Checks every vertex against every data point. A vertex takes ztop(j) when its x and y equal
    ''' point j's exactly and it is still unknown, so among duplicate points the first in the list
    ''' wins.
    ''' </summary>
    Friend Sub ImposeKnownPoints(ByRef x As List(Of Double), ByRef y As List(Of Double), ByRef ztop As List(Of Double))


        For i = 0 To Me.Triangles.Count - 1
            For j = 0 To x.Count - 1
                If x(j) = Me.Triangles(i).p1.x And y(j) = Me.Triangles(i).p1.y And Me.Triangles(i).p1.z = _Nan Then '~: point found
                    Me.Triangles(i).p1.z = ztop(j)

                End If

                If x(j) = Me.Triangles(i).p2.x And y(j) = Me.Triangles(i).p2.y And Me.Triangles(i).p2.z = _Nan Then '~: point found
                    Me.Triangles(i).p2.z = ztop(j)

                End If

                If x(j) = Me.Triangles(i).p3.x And y(j) = Me.Triangles(i).p3.y And Me.Triangles(i).p3.z = _Nan Then '~: point found
                    Me.Triangles(i).p3.z = ztop(j)

                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Each still-unknown vertex takes the elevation of the data point nearest in plan. For
    ''' example, a vertex at (0,0) with points at (3,4) and (1,1), at distances 5 and 1.41, takes
    ''' the second point's value. With no data points the index stays -1 and ztop(-1) throws.
    ''' </summary>
    Friend Sub NearestNeighborExtrapolation(ByRef x As List(Of Double), ByRef y As List(Of Double), ByRef ztop As List(Of Double))
        For i = 0 To Me.Triangles.Count - 1
            If Me.Triangles(i).p1.z = _Nan Then
                Dim indices() As Integer = GetClosestVals(Me.Triangles(i).p1, x, y, ztop)
                Me.Triangles(i).p1.z = ztop(indices(0))

            End If

            If Me.Triangles(i).p2.z = _Nan Then
                Dim indices() As Integer = GetClosestVals(Me.Triangles(i).p2, x, y, ztop)
                Me.Triangles(i).p2.z = ztop(indices(0))

            End If

            If Me.Triangles(i).p3.z = _Nan Then
                Dim indices() As Integer = GetClosestVals(Me.Triangles(i).p3, x, y, ztop)
                Me.Triangles(i).p3.z = ztop(indices(0))

            End If

        Next
    End Sub

    ''' <summary>
    ''' Makes one pass that keeps the two smallest plan distances, with -1 meaning "not set yet" for
    ''' both distance and index. For distances 5, 1.41 and 3 the result runs {0,-1}, then {1,0},
    ''' then {1,2}. Strict comparisons keep the earlier index on ties. ztop is not read.
    ''' </summary>
    Function GetClosestVals(ByVal Point As surfacePoint, ByRef x As List(Of Double), ByRef y As List(Of Double), ByRef ztop As List(Of Double))
        Dim minval As Double = -1
        Dim minval2 As Double = -1

        Dim indices(2) As Integer
        indices(0) = -1
        indices(1) = -1
        For i = 0 To x.Count - 1
            If Math.Sqrt((x(i) - Point.x) * (x(i) - Point.x) + (y(i) - Point.y) * (y(i) - Point.y)) < minval Or minval = -1 Then

                ' The previous nearest point moves to second place before it is replaced.
                minval2 = minval
                indices(1) = indices(0)

                minval = Math.Sqrt((x(i) - Point.x) * (x(i) - Point.x) + (y(i) - Point.y) * (y(i) - Point.y))
                indices(0) = i

            ElseIf Math.Sqrt((x(i) - Point.x) * (x(i) - Point.x) + (y(i) - Point.y) * (y(i) - Point.y)) < minval2 Or minval2 = -1 Then

                minval2 = Math.Sqrt((x(i) - Point.x) * (x(i) - Point.x) + (y(i) - Point.y) * (y(i) - Point.y))
                indices(1) = i

            End If
        Next

        Return indices

    End Function


    ''' <summary>
    ''' Flags the triangles whose three vertices are all known before any filling starts, so
    ''' vertices filled in this loop never become sources. Each unknown vertex takes the z of the
    ''' plane of the flagged triangle whose centre is nearest. Copies of a shared node have
    ''' identical coordinates, so they all get the same value. If no triangle is fully known, the
    ''' vertices stay at the marker.
    ''' </summary>
    Friend Sub LinearExtrapolation(ByRef x As List(Of Double), ByRef y As List(Of Double), ByRef ztop As List(Of Double))
        Dim AreInConvex(Me.Triangles.Count - 1) As Boolean

        For i = 0 To Me.Triangles.Count - 1
            If Me.Triangles(i).p1.z <> _Nan And Me.Triangles(i).p2.z <> _Nan And Me.Triangles(i).p3.z <> _Nan Then
                AreInConvex(i) = True
            Else
                AreInConvex(i) = False
            End If
        Next

        'lets deal with the outer loop first

        For i = 0 To Me.Triangles.Count - 1

            If Me.Triangles(i).p1.z = _Nan Then

                Dim InConvexTriangleindex As Integer = Me.GetClosestTriangle(AreInConvex, Me.Triangles(i).p1)

                If InConvexTriangleindex > -1 Then
                    Me.Triangles(i).p1.z = Me.Triangles(InConvexTriangleindex).plane.getZ(Me.Triangles(i).p1.x, Me.Triangles(i).p1.y)
                End If
            End If

            If Me.Triangles(i).p2.z = _Nan Then
                Dim InConvexTriangleindex As Integer = Me.GetClosestTriangle(AreInConvex, Me.Triangles(i).p2)

                If InConvexTriangleindex > -1 Then
                    Me.Triangles(i).p2.z = Me.Triangles(InConvexTriangleindex).plane.getZ(Me.Triangles(i).p2.x, Me.Triangles(i).p2.y)
                End If
            End If

            If Me.Triangles(i).p3.z = _Nan Then
                Dim InConvexTriangleindex As Integer = Me.GetClosestTriangle(AreInConvex, Me.Triangles(i).p3)

                If InConvexTriangleindex > -1 Then
                    Me.Triangles(i).p3.z = Me.Triangles(InConvexTriangleindex).plane.getZ(Me.Triangles(i).p3.x, Me.Triangles(i).p3.y)

                End If
            End If


        Next
    End Sub

    ''' <summary>
    ''' Scans only flagged triangles by plan distance from Point to the centre (xc, yc). The
    ''' starting distance of 10^8 means a centre that far away or more is never chosen, and -1 is
    ''' returned when nothing qualifies.
    ''' </summary>
    Function GetClosestTriangle(ByRef AreInConvex() As Boolean, ByRef Point As surfacePoint)
        Dim closestdistance As Double = 10 ^ 8
        Dim closestIndex As Integer = -1

        For i = 0 To Me.Triangles.Count - 1
            If AreInConvex(i) = True Then
                Dim distance As Double = Math.Sqrt((Point.x - Me.Triangles(i).xc) ^ 2 + (Point.y - Me.Triangles(i).yc) ^ 2)

                If distance < closestdistance Then
                    closestdistance = distance
                    closestIndex = i
                End If

            End If

        Next

        Return closestIndex
    End Function


    ''' <summary>
    ''' Returns the z from the first triangle whose horizontal footprint contains (x, y), so on a
    ''' shared edge the earlier triangle in the list wins. Outside every triangle it shows a message
    ''' and returns 0, and callers use that 0 as a real elevation.
    ''' </summary>
    Function getZ(ByRef x As Double, ByRef y As Double) As Double
        For i = 0 To Me.Triangles.Count - 1

            If Me.Triangles(i).withinTriangleHor(x, y) Then
                Return Me.Triangles(i).getZfromXY(x, y)

            End If
        Next

        MsgBox("need extrapolation!")
        Return 0
    End Function

End Class

Public Class layerGEO3D
    Public Soilindex As Double

    Public x As New List(Of Double)
    Public y As New List(Of Double)
    Public ztop As New List(Of Double)
    Public Ztop_mean As Double

    Public TriangleBasicMesh As TriangleMeshGEO3D
    Public TriangleSmoothedMesh As TriangleMeshGEO3D

    Public VolTriangles As New List(Of surfaceTriangle)

    Public CubicInterpolationPlains As New List(Of BycubicInterp_Rec)

    Public CubicMesh As New TriangleMeshGEO3D

    Public graphics3D As GraphicsObjectInt

    Public Sub New(ByRef index As Integer)

        Me.Soilindex = index

    End Sub


    Public Sub AddTopPoint(ByRef xp As Double, ByRef yp As Double, ByRef zp As Double)

        Me.x.Add(xp)
        Me.y.Add(yp)
        Me.ztop.Add(zp)
    End Sub

    ''' <summary>
    ''' Sums and divides as Double, so an empty list gives 0/0, which is NaN rather than an
    ''' exception.
    ''' </summary>
    Public Sub calcZmean()
        Me.Ztop_mean = 0
        For i = 0 To Me.ztop.Count - 1
            Me.Ztop_mean += Me.ztop(i)
        Next
        Me.Ztop_mean /= Me.ztop.Count
    End Sub


    ''' <summary>
    ''' Passes 100000 as lsoil, fills known and then nearest-neighbour elevations, and finally
    ''' rebuilds the triangles so their derived data matches the final z values.
    ''' </summary>
    Public Sub CreateTriangleBasis_NNextrap(ByRef Xmin As Double, ByRef Xmax As Double, ByRef Ymin As Double, ByRef Ymax As Double)
        Me.TriangleBasicMesh = New TriangleMeshGEO3D()
        Me.TriangleBasicMesh.TriangleMeshCreation(100000, Me.x, Me.y, Xmin, Xmax, Ymin, Ymax)
        Me.TriangleBasicMesh.ImposeKnownPoints(Me.x, Me.y, Me.ztop)
        Me.TriangleBasicMesh.NearestNeighborExtrapolation(Me.x, Me.y, Me.ztop)

        Me.TriangleBasicMesh.ResetPlaneCoordinates()

    End Sub
    Public Sub CreateTriangleBasis_LinearExtrap(ByRef Xmin As Double, ByRef Xmax As Double, ByRef Ymin As Double, ByRef Ymax As Double)
        Me.TriangleBasicMesh = New TriangleMeshGEO3D()
        Me.TriangleBasicMesh.TriangleMeshCreation(100000, Me.x, Me.y, Xmin, Xmax, Ymin, Ymax)
        Me.TriangleBasicMesh.ImposeKnownPoints(Me.x, Me.y, Me.ztop)

        ' Needed before extrapolating, because LinearExtrapolation reads the planes of the fully
        ' known triangles, which must reflect the elevations just imposed.
        Me.TriangleBasicMesh.ResetPlaneCoordinates()
        Me.TriangleBasicMesh.LinearExtrapolation(Me.x, Me.y, Me.ztop)

        Me.TriangleBasicMesh.ResetPlaneCoordinates()

    End Sub

    ''' <summary>
    ''' tris is late-bound so that either list can be used, and TriangleSmoothedMesh must be
    ''' non-Nothing when usebicubic is False. Vertices are not shared: each triangle writes 3
    ''' vertices of 9 floats, all with one flat normal and one color scaled to 0..1. For example,
    ''' triangle s=2 fills entries 18..26 and indices 6, 7 and 8. With no triangles, ReDim to -1
    ''' gives empty arrays.
    ''' </summary>
    Public Overridable Sub updateGraphics(ByRef color As System.Drawing.Color, ByRef usebicubic As Boolean)
        Dim GraphicElement As New GraphicsObjectInt

        Dim tris As Object

        If usebicubic = True Then
            tris = Me.CubicMesh.Triangles
        Else
            tris = Me.TriangleSmoothedMesh.Triangles
        End If

        Dim G As Integer = tris.Count

        ReDim GraphicElement.vertices(9 * G - 1)
        ReDim GraphicElement.normals(9 * G - 1)
        ReDim GraphicElement.colors(9 * G - 1)
        ReDim GraphicElement.indices(3 * G - 1)
        Dim s As Integer = 0
        For i = 0 To tris.Count - 1
            GraphicElement.vertices(9 * s) = tris(i).p1.x
            GraphicElement.vertices(9 * s + 1) = tris(i).p1.y
            GraphicElement.vertices(9 * s + 2) = tris(i).p1.z

            GraphicElement.vertices(9 * s + 3) = tris(i).p2.x
            GraphicElement.vertices(9 * s + 4) = tris(i).p2.y
            GraphicElement.vertices(9 * s + 5) = tris(i).p2.z

            GraphicElement.vertices(9 * s + 6) = tris(i).p3.x
            GraphicElement.vertices(9 * s + 7) = tris(i).p3.y
            GraphicElement.vertices(9 * s + 8) = tris(i).p3.z
            Dim normalX, normalY, normalZ As Single
            tris(i).normal(normalX, normalY, normalZ)
            GraphicElement.normals(9 * s) = normalX
            GraphicElement.normals(9 * s + 1) = normalY
            GraphicElement.normals(9 * s + 2) = normalZ

            GraphicElement.normals(9 * s + 3) = normalX
            GraphicElement.normals(9 * s + 4) = normalY
            GraphicElement.normals(9 * s + 5) = normalZ

            GraphicElement.normals(9 * s + 6) = normalX
            GraphicElement.normals(9 * s + 7) = normalY
            GraphicElement.normals(9 * s + 8) = normalZ

            GraphicElement.colors(9 * s) = color.R / 255
            GraphicElement.colors(9 * s + 1) = color.G / 255
            GraphicElement.colors(9 * s + 2) = color.B / 255

            GraphicElement.colors(9 * s + 3) = color.R / 255
            GraphicElement.colors(9 * s + 4) = color.G / 255
            GraphicElement.colors(9 * s + 5) = color.B / 255

            GraphicElement.colors(9 * s + 6) = color.R / 255
            GraphicElement.colors(9 * s + 7) = color.G / 255
            GraphicElement.colors(9 * s + 8) = color.B / 255

            GraphicElement.indices(3 * s) = 3 * s
            GraphicElement.indices(3 * s + 1) = 3 * s + 1
            GraphicElement.indices(3 * s + 2) = 3 * s + 2

            s = s + 1
        Next i
        ' The wireframe reuses the same vertex array, and each triangle adds three edges as index
        ' pairs (0,1), (1,2) and (2,0), offset by 3*s.
        GraphicElement.Wirevertices = GraphicElement.vertices
        ReDim GraphicElement.Wirecolors(9 * G - 1)
        ReDim GraphicElement.Wireindices(6 * G - 1)
        s = 0
        For i = 0 To tris.Count - 1
            GraphicElement.Wireindices(6 * s) = 3 * s
            GraphicElement.Wireindices(6 * s + 1) = 3 * s + 1
            GraphicElement.Wireindices(6 * s + 2) = 3 * s + 1
            GraphicElement.Wireindices(6 * s + 3) = 3 * s + 2
            GraphicElement.Wireindices(6 * s + 4) = 3 * s + 2
            GraphicElement.Wireindices(6 * s + 5) = 3 * s

            s = s + 1
        Next i
        Me.graphics3D = GraphicElement
    End Sub

    ''' <summary>
    ''' Does nothing until updateGraphics has assigned graphics3D. It then draws the wireframe and
    ''' then the lit surface.
    ''' </summary>
    Public Overridable Sub renderGraphics()
        If Not IsNothing(Me.graphics3D) Then
            Me.graphics3D.renderingStyle = 1
            Me.graphics3D.drawWire()
            Me.graphics3D.drawGraphicsLight()
        End If

    End Sub

    ''' <summary>
    ''' Returns the value from the first patch whose IsInRec accepts (x, y), and 0 when no patch
    ''' does.
    ''' </summary>
    Function getCubicZ(ByRef x As Double, ByRef y As Double) As Double



        For i = 0 To Me.CubicInterpolationPlains.Count - 1
            If Me.CubicInterpolationPlains(i).IsInRec(x, y) Then
                Return CType(Me.CubicInterpolationPlains(i).Get_Z_for_XY(x, y), Double)
            End If
        Next

        Return 0

    End Function
    ''' <summary>
    ''' Splits the box into NumberOfPlains × NumberOfPlains cells and samples each cell at 4×4
    ''' points spaced at thirds, taking z from TriangleBasicMesh, which must already be built. For
    ''' example, with Xmin=0, Xmax=30 and 3 plains, dx=10, and cell 1 samples x = 10, 13.33, 16.67
    ''' and 20. Neighbouring cells share their edge samples, and points are added with y varying
    ''' fastest.
    ''' </summary>
    Public Sub CreateCubicPlains(ByRef Xmin As Double, ByRef Xmax As Double, ByRef Ymin As Double, ByRef Ymax As Double,
    ByRef NumberOfPlains As Integer)
        Dim dx As Double = (Xmax - Xmin) / NumberOfPlains
        Dim dy As Double = (Ymax - Ymin) / NumberOfPlains

        For xindex = 0 To NumberOfPlains - 1
            For yindex = 0 To NumberOfPlains - 1
                Dim gridpoints As New List(Of surfacePoint)
                For i = 0 To 3
                    For j = 0 To 3
                        Dim xn As Double = Xmin + dx * xindex + dx * i / 3
                        Dim yn As Double = Ymin + dy * yindex + dy * j / 3
                        Dim zn As Double = Me.TriangleBasicMesh.getZ(xn, yn)

                        Dim newPoint As New surfacePoint(0, xn, yn, zn)
                        gridpoints.Add(newPoint)
                    Next
                Next

                Dim newrec As New BycubicInterp_Rec(gridpoints)
                Me.CubicInterpolationPlains.Add(newrec)

            Next
        Next


    End Sub

    ''' <summary>
    ''' Unlike getCubicZ, this relies on the patch's own result being Nothing outside its area, and
    ''' it calls Get_Z_for_XY twice for the matching patch. When no patch matches it returns
    ''' Nothing.
    ''' </summary>
    Public Function get_z(ByRef x As Double, ByRef y As Double)
        For Each cubic In Me.CubicInterpolationPlains
            If cubic.Get_Z_for_XY(x, y) IsNot Nothing Then
                Return CType(cubic.Get_Z_for_XY(x, y), Double)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Appends every patch's generated triangles to CubicMesh without clearing it first, so calling
    ''' it twice duplicates the triangles.
    ''' </summary>
    Public Sub CreateCubicTriangles()
        For Each plain In Me.CubicInterpolationPlains
            For tp = 0 To plain.GenTriangles.Count - 1
                Me.CubicMesh.Triangles.Add(plain.GenTriangles(tp))
            Next
        Next
    End Sub
End Class


End Namespace
