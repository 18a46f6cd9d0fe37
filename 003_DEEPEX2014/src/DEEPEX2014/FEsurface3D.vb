' Holds the base ground surface of a 3D model box, either a horizontal plane at Zo or a conforming
' polygon surface, together with the excavation and backfill perimeters cut into it, and turns
' them into a filtered triangle mesh. Setup calls one of the add...Surface methods and
' addExcSurface, then generateLocationMesh writes and runs a Gmsh model, reads it back, and
' AdjustGeneratedMesh keeps only the triangles that belong to the final surface in meshTriangles.
' The ray-casting queries pointaboveSurface and pointAboveOrOnSurface, and the lookups
' pointOnSurface and SurfaceElevationAtHorPoint, all read meshTriangles, so they only give
' meaningful answers after meshing. updateGraphics relies on NumNonBoundaries computed by
' CalcNonBoundaries, and the render methods draw whatever the last update method stored.
Imports DEEPEX2014
Namespace DEEPEX2014
Public Class FEsurface3D
    ''' <summary>
    ''' Bounding box of the model domain; IsBoundary compares triangle centroids against these
    ''' values with exact equality, and the ray origin in pointaboveSurface is derived from the
    ''' minima.
    ''' </summary>
    Public xmin As Double
    Public xmax As Double
    Public ymin As Double
    Public ymax As Double
    Public zmin As Double
    ''' <summary>
    ''' zmax is set only by the conforming-polygon setups; addHorizontalBaseSurface leaves it
    ''' untouched and stores its top level in Zo instead.
    ''' </summary>
    Public zmax As Double
    Public type As Integer = 0 'type 0 is horizontal base plane
    Public Const type_Horizontal As Integer = 0
    Public Zo As Double 'Only for horizontal base plane
    Public Const type_ComformingPolys As Integer = 1
    Public ConformingPolySurface As ConformingPolySurface 'Only for Conform Polygons
    ''' <summary>
    ''' Excavation and backfill prisms cut into the base surface, in insertion order;
    ''' AdjustGeneratedMesh stops at the first one that excludes a triangle, and
    ''' pointaboveSurfaceWithAprox answers from the first whose interior contains the point.
    ''' </summary>
    Public ExcavationsBackfills As New List(Of FEextrudedPerimeter3D)
    ''' <summary>
    ''' Parallel lists filled by GetOverlappingSideSurfaces: entry i of N1 and entry i of N2 are
    ''' coplanar side triangles of two different excavations. Nothing in this class clears them, so
    ''' each call of GetOverlappingSideSurfaces appends further pairs.
    ''' </summary>
    Private OverlapingPlanesN1 As New List(Of surfaceTriangle)
    Private OverlapingPlanesN2 As New List(Of surfaceTriangle)
    ''' <summary>
    ''' Final surface triangles kept after filtering, including those on the box sides and bottom
    ''' that IsBoundary identifies; the ray-casting parity tests count crossings against all of
    ''' them.
    ''' </summary>
    Public meshTriangles As New List(Of surfaceTriangle)
    ''' <summary>
    ''' Count of meshTriangles that are not on the box sides or bottom; it must be refreshed by
    ''' CalcNonBoundaries whenever meshTriangles changes, because updateGraphics sizes its arrays
    ''' from it.
    ''' </summary>
    Private NumNonBoundaries As Integer
    ''' <summary>
    ''' Tolerance on the ray parameter and barycentric coordinates in the ray casts; hits within it
    ''' of an edge or of the end point are treated as lying on that edge or point.
    ''' </summary>
    Private tol_RayCast As Double = 0.00000001
    ''' <summary>
    ''' Lowest and highest elevations of the base surface; pointaboveSurfaceWithAprox answers
    ''' without ray casting for points outside this band. For a horizontal plane both equal Zo.
    ''' </summary>
    Private ZbaseSurMin As Double
    Private ZbaseSurMax As Double
    Public roundOrder As Integer = 8
    ''' <summary>
    ''' Absolute tolerance for comparing a triangle centroid elevation with zmin or zmax in
    ''' AdjustGeneratedMesh.
    ''' </summary>
    Public tolEle As Double = 0.0001
    ''' <summary>
    ''' Last buffers built by updateGraphics or updateGraphicsTriangles; the render methods use it
    ''' and so require one of those to have run first.
    ''' </summary>
    Private graphics3D As GraphicsObjectInt
    ''' <summary>
    ''' Sets up a flat base at elevation zmax, stored as Zo, over the given box; ZbaseSurMin and
    ''' ZbaseSurMax collapse to that one level. The ByRef arguments are only read.
    ''' </summary>
    Public Sub addHorizontalBaseSurface(ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, ByRef zmin As Double, ByRef zmax As Double)
        type = 0
        Me.xmin = xmin
        Me.xmax = xmax
        Me.ymin = ymin
        Me.ymax = ymax
        Me.zmin = zmin
        Me.Zo = zmax
        ZbaseSurMin = Zo
        ZbaseSurMax = Zo
    End Sub
    ''' <summary>
    ''' Sets up a terrain given as conforming polygons; the box top and the elevation band come from
    ''' the polygon surface's own extremes, so that surface must be fully built before this call.
    ''' </summary>
    Public Sub addConformingPolygonSurface(ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, ByRef zmin As Double, ByRef ConformingPolySurface As ConformingPolySurface)
        type = 1
        Me.xmin = xmin
        Me.xmax = xmax
        Me.ymin = ymin
        Me.ymax = ymax
        Me.zmin = zmin
        Me.ConformingPolySurface = ConformingPolySurface
        Me.zmax = ConformingPolySurface.CalcZmax()
        ZbaseSurMin = ConformingPolySurface.CalcZmin()
        ZbaseSurMax = ConformingPolySurface.CalcZmax()
    End Sub


    ''' <summary>
    ''' problem: it does introduce regions of topography that are not triangularized so cannot be considered as conforming poligons
    ''' </summary>
    ''' <param name="xmin"></param>
    ''' <param name="xmax"></param>
    ''' <param name="ymin"></param>
    ''' <param name="ymax"></param>
    ''' <param name="zmin"></param>
    ''' <param name="topoPoints"></param>
    ''' <param name="naturalsurface"></param>
    Friend Sub addTopoPointsSurface(ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, ByRef zmin As Double, ByRef topoPoints As List(Of Node3D), ByRef naturalsurface As Surface3D)
        ' Builds the conforming polygon surface from the topographic points and the natural
        ' surface, then stores its extremes the same way as addConformingPolygonSurface.
        type = 1
        Me.xmin = xmin
        Me.xmax = xmax
        Me.ymin = ymin
        Me.ymax = ymax
        Me.zmin = zmin
        Me.ConformingPolySurface = New ConformingPolySurface(xmin, xmax, ymin, ymax, zmin, topoPoints, naturalsurface)
        Me.zmax = Me.ConformingPolySurface.CalcZmax()
        ZbaseSurMin = Me.ConformingPolySurface.CalcZmin()
        ZbaseSurMax = Me.ConformingPolySurface.CalcZmax()
    End Sub
    ''' <summary>
    ''' Only stores the reference; the perimeter takes part in meshing once generateLocationMesh or
    ''' AddMesh runs.
    ''' </summary>
    Public Sub addExcSurface(ByRef ExcPerimeter As FEextrudedPerimeter3D)
        ExcavationsBackfills.Add(ExcPerimeter)
    End Sub
    ''' <summary>
    ''' Highest vertex elevation over all mesh triangles; for a conforming surface 10% of the height
    ''' above zmin is added, for example top 20 and zmin -30 give 20 + 50 * 0.1 = 25. With no
    ''' triangles the start value -10000000 comes back, scaled the same way for type 1.
    ''' </summary>
    Public Function calculateTop()
        Dim top As Double = -10000000
        For i = 0 To meshTriangles.Count - 1
            top = Math.Max(top, meshTriangles(i).p1.z)
            top = Math.Max(top, meshTriangles(i).p2.z)
            top = Math.Max(top, meshTriangles(i).p3.z)
        Next
        If type = 1 Then
            top = top + (top - zmin) * 0.1
        End If
        Return top
    End Function
    ''' <summary>
    ''' A triangle counts as boundary when its centroid lies exactly on a side face or on the bottom
    ''' of the box; the top face is not tested. Because the comparison is exact equality, it depends
    ''' on the mesh coordinates matching the stored box values bit for bit.
    ''' </summary>
    Public Function IsBoundary(ByRef surfT As surfaceTriangle) As Boolean
        If surfT.xc = xmin Or surfT.xc = xmax Then
            Return True
        ElseIf surfT.yc = ymin Or surfT.yc = ymax Then
            Return True
        ElseIf surfT.zc = zmin Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same exact-equality test as the overload above, applied to a raw Gmsh triangle before it is
    ''' converted into a surfaceTriangle.
    ''' </summary>
    Public Function IsBoundary(ByRef surfT As FElinearTriangle3D) As Boolean
        If surfT.xc = xmin Or surfT.xc = xmax Then
            Return True
        ElseIf surfT.yc = ymin Or surfT.yc = ymax Then
            Return True
        ElseIf surfT.zc = zmin Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Full meshing pipeline: builds a Gmsh box matching the domain, adds the base surface and
    ''' every excavation outline, writes MeshInput.geo into the Gmsh working directory, runs a 2D
    ''' mesh, reads it back and filters it into meshTriangles. Any earlier triangles are discarded
    ''' first.
    ''' </summary>
    Public Sub generateLocationMesh()
        meshTriangles.Clear()
        Dim mesh As Gmsh3D
        If type = type_Horizontal Then
            ' Horizontal base: the box top is placed at Zo itself, so no separate base plane is
            ' added here.
            mesh = New Gmsh3D(xmin, ymin, zmin, xmax, ymax, Zo, 1000)
        ElseIf type = type_ComformingPolys Then
            ' Conforming surface: the box reaches zmax, the highest terrain point, and the terrain
            ' polygons are added to the mesh model.
            mesh = New Gmsh3D(xmin, ymin, zmin, xmax, ymax, zmax, 1000)
            ConformingPolySurface.addMesh(mesh)
        End If
        For i = 0 To ExcavationsBackfills.Count - 1
            ExcavationsBackfills(i).addMesh(mesh)
        Next
        mesh.LimitToSurfaceOnVolumes = True
        mesh.outMesh(ModMain.GMSH3Ddirectory + "\MeshInput.geo")
        mesh.rungmsh2D(ModMain.GMSH3Ddirectory)
        mesh.ReadMesh(ModMain.GMSH3Ddirectory)
        ' Filtering must precede CalcNonBoundaries, which counts the triangles it keeps.
        AdjustGeneratedMesh(mesh)
        CalcNonBoundaries()

    End Sub
    ''' <summary>
    ''' Counts triangles for which IsBoundary is false; updateGraphics sizes its buffers from this
    ''' count.
    ''' </summary>
    Public Sub CalcNonBoundaries()
        NumNonBoundaries = 0
        For i = 0 To meshTriangles.Count - 1
            If Not IsBoundary(meshTriangles(i)) Then
                NumNonBoundaries = NumNonBoundaries + 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Decides for every Gmsh triangle whether it is part of the final surface. inclType records
    ''' how the centroid relates to the excavations: 0 outside all, 1 inside an ExcavationType 0
    ''' perimeter, 2 inside an ExcavationType 1 perimeter, with zbase holding that one's zf(0). The
    ''' excavation loop can exclude a triangle outright; afterwards shared side walls are removed
    ''' and, for conforming surfaces, the triangle is kept only on the side of the terrain required
    ''' by its inclType.
    ''' </summary>
    Public Sub AdjustGeneratedMesh(ByRef Mesh3d As Gmsh3D)
        ' Must run before the loop so CheckIfInOverlappingSideSurfaces has the coplanar side pairs
        ' to test against.
        GetOverlappingSideSurfaces()
        For i = 0 To Mesh3d.TriangleLinearElements.Count - 1
            Dim inclType As Integer = 0
            Dim zbase As Double = 0
            Dim include As Boolean = True
            For j = 0 To ExcavationsBackfills.Count - 1
                ' Excavations for which IgnoreExc_sameZ is true take no part in the filtering.
                If Not ExcavationsBackfills(j).IgnoreExc_sameZ() Then

                    If type = type_Horizontal Then
                        ' On a flat base, any triangle whose centroid lies in an excavation's
                        ' initial perimeter is dropped.
                        If ExcavationsBackfills(j).InInitialPerimeter(Mesh3d.TriangleLinearElements(i).xc, Mesh3d.TriangleLinearElements(i).yc, Mesh3d.TriangleLinearElements(i).zc) Then
                            include = False
                            Exit For
                        End If

                    ElseIf type = type_ComformingPolys Then
                        If ExcavationsBackfills(j).ExcavationType = 0 Then
                            If ExcavationsBackfills(j).withinperimeterHorizontal(Mesh3d.TriangleLinearElements(i).xc, Mesh3d.TriangleLinearElements(i).yc) Then
                                inclType = 1
                                ' A terrain triangle inside this perimeter is removed when
                                ' ConformingPolySurface does not report the excavation bottom
                                ' zf(0) at the same plan point as above the terrain.
                                If Me.ConformingPolySurface.pointOnSurface(Mesh3d.TriangleLinearElements(i).xc, Mesh3d.TriangleLinearElements(i).yc, Mesh3d.TriangleLinearElements(i).zc) Then
                                    If Me.ConformingPolySurface.pointaboveSurface(Mesh3d.TriangleLinearElements(i).xc, Mesh3d.TriangleLinearElements(i).yc, ExcavationsBackfills(j).zf(0)) = False Then
                                        include = False
                                        Exit For
                                    End If
                                End If
                            End If
                        ElseIf ExcavationsBackfills(j).ExcavationType = 1 Then
                            If ExcavationsBackfills(j).withinperimeterHorizontal(Mesh3d.TriangleLinearElements(i).xc, Mesh3d.TriangleLinearElements(i).yc) Then
                                inclType = 2
                                zbase = ExcavationsBackfills(j).zf(0)
                                If Me.ConformingPolySurface.pointOnSurface(Mesh3d.TriangleLinearElements(i).xc, Mesh3d.TriangleLinearElements(i).yc, Mesh3d.TriangleLinearElements(i).zc) Then
                                    ' For ExcavationType 1 a terrain triangle is removed when the
                                    ' level zf(0) at its plan position lies on the terrain or is
                                    ' reported above it.
                                    If Me.ConformingPolySurface.pointOnSurface(Mesh3d.TriangleLinearElements(i).xc, Mesh3d.TriangleLinearElements(i).yc, ExcavationsBackfills(j).zf(0)) Then
                                        include = False
                                        Exit For
                                    ElseIf Me.ConformingPolySurface.pointaboveSurface(Mesh3d.TriangleLinearElements(i).xc, Mesh3d.TriangleLinearElements(i).yc, ExcavationsBackfills(j).zf(0)) Then
                                        include = False
                                        Exit For
                                    End If
                                End If

                            End If
                        End If
                    End If
                    ' Triangles on the box sides or bottom that fall on this excavation's boundary
                    ' faces are removed, except for ExcavationType 1.
                    If IsBoundary(Mesh3d.TriangleLinearElements(i)) Then
                        If (ExcavationsBackfills(j).InBoundaryExcavationSurfaces(Mesh3d.TriangleLinearElements(i))) And (Not ExcavationsBackfills(j).ExcavationType = 1) Then 'eliminates surface at the side of the excavation.
                            include = False
                            Exit For
                        End If
                    End If
                End If
            Next
            ' Only still-included triangles need the shared-wall test, which can only turn include
            ' off.
            If include Then
                CheckIfInOverlappingSideSurfaces(include, Mesh3d.TriangleLinearElements(i))
            End If
            If include And type = type_ComformingPolys Then
                If inclType = 0 Or inclType = 1 Then
                    CheckIfAboveConformingPolySurface(include, Mesh3d.TriangleLinearElements(i))
                ElseIf inclType = 2 Then
                    ' For inclType 2, a triangle on the box top is dropped when zbase lies below
                    ' zmax; otherwise the triangle is kept only if its centroid is on or above the
                    ' terrain.
                    If Math.Abs(Mesh3d.TriangleLinearElements(i).zc - zmax) < tolEle And zbase < zmax Then
                        include = False
                    Else
                        CheckIfBellowConformingPolySurface(include, Mesh3d.TriangleLinearElements(i))
                    End If
                End If
            End If
            ' Bottom triangles at zmin are restored for inclType 2 whatever the earlier checks
            ' decided; for other inclType values this block changes nothing.
            If Math.Abs(zmin - Mesh3d.TriangleLinearElements(i).zc) < tolEle Then
                If inclType = 2 Then
                    include = True
                End If
            End If
            If include Then
                ' Kept triangles are copied into surfaceTriangle objects with id 0 and node
                ' coordinates taken straight from the Gmsh nodes.
                Dim p1 As New surfacePoint(0, Mesh3d.TriangleLinearElements(i).N1.x, Mesh3d.TriangleLinearElements(i).N1.y, Mesh3d.TriangleLinearElements(i).N1.z)
                Dim p2 As New surfacePoint(0, Mesh3d.TriangleLinearElements(i).N2.x, Mesh3d.TriangleLinearElements(i).N2.y, Mesh3d.TriangleLinearElements(i).N2.z)
                Dim p3 As New surfacePoint(0, Mesh3d.TriangleLinearElements(i).N3.x, Mesh3d.TriangleLinearElements(i).N3.y, Mesh3d.TriangleLinearElements(i).N3.z)
                meshTriangles.Add(New surfaceTriangle(0, p1, p2, p3))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Clears include when ConformingPolySurface reports the centroid as above; it never sets
    ''' include back to True, so it can follow other checks without undoing them.
    ''' </summary>
    Public Sub CheckIfAboveConformingPolySurface(ByRef include As Boolean, ByRef triangle As FElinearTriangle3D)
        If Me.ConformingPolySurface.pointaboveSurface(triangle.xc, triangle.yc, triangle.zc) Then
            include = False
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' Clears include when the centroid is neither above nor on the conforming surface, so
    ''' triangles below the terrain are dropped while those on or above it keep their previous flag.
    ''' </summary>
    Public Sub CheckIfBellowConformingPolySurface(ByRef include As Boolean, ByRef triangle As FElinearTriangle3D)
        If Me.ConformingPolySurface.pointaboveSurface(triangle.xc, triangle.yc, triangle.zc) = False Then
            If Me.ConformingPolySurface.pointOnSurface(triangle.xc, triangle.yc, triangle.zc) Then

            Else
                include = False
                Exit Sub
            End If
        End If
    End Sub
    ''' <summary>
    ''' Compares every side triangle of each excavation with every side triangle of each later
    ''' excavation, so each unordered pair of excavations is checked once; coplanar pairs go into
    ''' the parallel lists. Cost grows with the product of side-triangle counts.
    ''' </summary>
    Public Sub GetOverlappingSideSurfaces()
        For p1 = 0 To ExcavationsBackfills.Count - 1
            For p2 = p1 + 1 To ExcavationsBackfills.Count - 1
                For tr1 = 0 To ExcavationsBackfills(p1).sideLocTriangles.Count - 1
                    For tr2 = 0 To ExcavationsBackfills(p2).sideLocTriangles.Count - 1
                        If ExcavationsBackfills(p1).sideLocTriangles(tr1).plane.SamePlane(ExcavationsBackfills(p2).sideLocTriangles(tr2).plane) Then
                            OverlapingPlanesN1.Add(ExcavationsBackfills(p1).sideLocTriangles(tr1))
                            OverlapingPlanesN2.Add(ExcavationsBackfills(p2).sideLocTriangles(tr2))
                        End If
                    Next
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' A mesh triangle is removed when all three nodes lie in the plane of a recorded pair and its
    ''' centroid lies within both triangles of that pair, which is a wall shared by two excavations.
    ''' The first matching pair ends the search.
    ''' </summary>
    Public Sub CheckIfInOverlappingSideSurfaces(ByRef include As Boolean, ByRef triangle As FElinearTriangle3D)
        For i = 0 To OverlapingPlanesN1.Count - 1
            If OverlapingPlanesN1(i).plane.IsInPlane(triangle.N1.x, triangle.N1.y, triangle.N1.z) Then
                If OverlapingPlanesN1(i).plane.IsInPlane(triangle.N2.x, triangle.N2.y, triangle.N2.z) Then
                    If OverlapingPlanesN1(i).plane.IsInPlane(triangle.N3.x, triangle.N3.y, triangle.N3.z) Then
                        If OverlapingPlanesN1(i).withinTriangle(triangle.xc, triangle.yc, triangle.zc) Then
                            If OverlapingPlanesN2(i).withinTriangle(triangle.xc, triangle.yc, triangle.zc) Then
                                include = False
                                Exit For
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Adds this surface's geometry to a mesh owned by the caller: the base surface first, then
    ''' each excavation outline in list order.
    ''' </summary>
    Public Sub AddMesh(ByRef Mesh3D As Gmsh3D)
        AddBaseMesh(Mesh3D)
        For i = 0 To ExcavationsBackfills.Count - 1
            ExcavationsBackfills(i).addMesh(Mesh3D)
        Next
    End Sub
    Public Sub AddBaseMesh(ByRef Mesh3D As Gmsh3D)
        If type = type_Horizontal Then
            ' A flat base that coincides with the mesh's zi or zf level is not added again as a
            ' separate plane.
            If (Zo = Mesh3D.zf) Or (Zo = Mesh3D.zi) Then
                Exit Sub
            End If
            ' Rectangle corners are given in order (xmin,ymin), (xmax,ymin), (xmax,ymax),
            ' (xmin,ymax), all at Zo.
            Mesh3D.addplanarsurface(xmin, ymin, Zo, xmax, ymin, Zo, xmax, ymax, Zo, xmin, ymax, Zo)
        ElseIf type = type_ComformingPolys Then
            ConformingPolySurface.addMesh(Mesh3D)
        End If
    End Sub
    ''' <summary>
    ''' Above/below test that first defers to the excavations: the first one whose horizontal
    ''' interior contains (xp, yp) decides, with localtype 1 asking that excavation and 2 ray
    ''' casting against this mesh. Otherwise points below ZbaseSurMin or above ZbaseSurMax are
    ''' answered at once, and only points inside the band are ray cast. This class's Boolean results
    ''' convert to Integer as True = -1 and False = 0, matching the direct returns where -1 means
    ''' above and 0 below.
    ''' </summary>
    Public Function pointaboveSurfaceWithAprox(ByVal xp As Double, ByVal yp As Double, ByVal zp As Double) As Integer
        For i = 0 To ExcavationsBackfills.Count - 1
            Dim localtype As Integer = ExcavationsBackfills(i).withinperimeterHorizontal_OnlyInternal(xp, yp)
            If localtype = 1 Then
                Return ExcavationsBackfills(i).pointaboveSurface(xp, yp, zp)

            ElseIf localtype = 2 Then
                Return pointaboveSurface(xp, yp, zp)

            End If
        Next
        If zp < ZbaseSurMin Then
            Return 0
        ElseIf zp > ZbaseSurMax Then
            Return -1
        Else
            Return pointaboveSurface(xp, yp, zp)
        End If

    End Function
    ''' <summary>
    ''' Ray-casting test: counts how often the segment from a fixed origin to the query point
    ''' crosses meshTriangles. The origin lies below every box minimum on all three axes, so it is
    ''' outside the meshed box. An even count, zero included, returns True and an odd count returns
    ''' False; a point lying on a triangle returns False at once.
    ''' </summary>
    Public Function pointaboveSurface(ByVal xp As Double, ByVal yp As Double, ByVal zp As Double) As Boolean
        'Description: point must not be in the same plane as any of the surface triangles
        'point will be inside the closed region it its line of projection has an even number of interceptions
        Dim la(2) As Double
        ' The ray origin is offset below the minimum corner by unequal factors, so the ray is unlikely
        ' to pass exactly through mesh vertices or along edges. For example, xmin = -50, ymin =
        ' -40, zmin = -30 gives la = (-68.5, -61.2, -53.1).
        la(0) = xmin - 0.37 * Math.Abs(xmin)
        la(1) = ymin - 0.53 * Math.Abs(ymin)
        la(2) = zmin - 0.77 * Math.Abs(zmin)
        ' la is zero only when the corresponding minimum is 0; a fixed negative value then keeps
        ' the origin below the box on that axis.
        If la(0) = 0 Then
            la(0) = -10.23
        End If
        If la(1) = 0 Then
            la(1) = -10.15
        End If
        If la(2) = 0 Then
            la(2) = -10.37
        End If
        Dim lim(2) As Double
        lim(0) = xp
        lim(1) = yp
        lim(2) = zp
        ' Direction from origin to query point, so ray parameter t = 1 lands exactly on the point.
        Dim labo() As Double = {lim(0) - la(0), lim(1) - la(1), lim(2) - la(2)}
        Dim numinterceptions As Integer = 0
        Dim inges As New List(Of surfacePoint)
        Dim retges As New List(Of surfacePoint)
        Dim x(2) As Double
        For i = 0 To meshTriangles.Count - 1
            ' Reset to a sentinel each time: if IntersectSurface finds no unique solution it
            ' leaves x untouched, and u = -1 then fails the range test below.
            x = New Double() {0, -1, -1}
            Me.IntersectSurface(i, labo, la, x)
            ' x holds (t, u, v); the hit lies inside the triangle when u and v are at least 0 and
            ' u + v is at most 1, all within tol_RayCast.
            If x(1) >= 0 - tol_RayCast And x(1) <= 1 + tol_RayCast Then
                If x(2) >= 0 - tol_RayCast And x(2) <= 1 + tol_RayCast Then
                    If x(1) + x(2) <= 1 + tol_RayCast Then
                        ' Only hits strictly between origin and point count; a hit at t = 1 means
                        ' the point itself lies on this triangle, and hits beyond the point are
                        ' ignored.
                        If x(0) > 0 And x(0) < 1 - tol_RayCast Then
                            ' A hit on an edge is reported by both neighbouring triangles, so the
                            ' edge lists inges and retges make sure it is counted once.
                            If Me.OnEdgePreexistingInterfacePoint(x, meshTriangles(i), inges, retges) Then

                            Else
                                numinterceptions += 1
                            End If
                        ElseIf Math.Abs(x(0) - 1) <= tol_RayCast Then
                            ' Point lies on the surface, reported as not above.
                            Return False
                        End If
                    End If
                End If
            End If
        Next
        If numinterceptions Mod 2 = 0 Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same ray cast as pointaboveSurface with the same origin, except that a point lying on a
    ''' triangle returns True, so surface points count as above.
    ''' </summary>
    Public Function pointAboveOrOnSurface(ByVal xp As Double, ByVal yp As Double, ByVal zp As Double) As Boolean
        'Description: point must not be in the same plane as any of the surface triangles
        'point will be inside the closed region it its line of projection has an even number of interceptions
        Dim la(2) As Double
        la(0) = xmin - 0.37 * Math.Abs(xmin)
        la(1) = ymin - 0.53 * Math.Abs(ymin)
        la(2) = zmin - 0.77 * Math.Abs(zmin)
        If la(0) = 0 Then
            la(0) = -10.23
        End If
        If la(1) = 0 Then
            la(1) = -10.15
        End If
        If la(2) = 0 Then
            la(2) = -10.37
        End If
        Dim lim(2) As Double
        lim(0) = xp
        lim(1) = yp
        lim(2) = zp
        Dim labo() As Double = {lim(0) - la(0), lim(1) - la(1), lim(2) - la(2)}
        Dim numinterceptions As Integer = 0
        Dim inges As New List(Of surfacePoint)
        Dim retges As New List(Of surfacePoint)
        Dim x(2) As Double
        For i = 0 To meshTriangles.Count - 1
            x = New Double() {0, -1, -1}
            Me.IntersectSurface(i, labo, la, x)
            If x(1) >= 0 - tol_RayCast And x(1) <= 1 + tol_RayCast Then
                If x(2) >= 0 - tol_RayCast And x(2) <= 1 + tol_RayCast Then
                    If x(1) + x(2) <= 1 + tol_RayCast Then
                        If x(0) > 0 And x(0) < 1 - tol_RayCast Then
                            If Me.OnEdgePreexistingInterfacePoint(x, meshTriangles(i), inges, retges) Then

                            Else
                                numinterceptions += 1
                            End If
                        ElseIf Math.Abs(x(0) - 1) <= tol_RayCast Then
                            Return True
                        End If
                    End If
                End If
            End If
        Next
        If numinterceptions Mod 2 = 0 Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' True when any mesh triangle, boundary faces included, contains the point according to
    ''' surfaceTriangle.withinTriangle; with no declared type the Boolean is returned as Object.
    ''' </summary>
    Public Function pointOnSurface(ByRef x As Double, ByRef y As Double, ByRef z As Double)
        For i = 0 To meshTriangles.Count - 1
            If meshTriangles(i).withinTriangle(x, y, z) Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Like pointOnSurface but skips triangles that IsBoundary marks as box sides or bottom, so
    ''' only the remaining faces count.
    ''' </summary>
    Public Function pointOnSurface_exclBoundaries(ByRef x As Double, ByRef y As Double, ByRef z As Double)
        For i = 0 To meshTriangles.Count - 1
            If Not IsBoundary(meshTriangles(i)) Then
                If meshTriangles(i).withinTriangle(x, y, z) Then
                    Return True
                End If
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Classifies a ray hit by its barycentric coordinates: u near 0 lies on edge p1-p3, v near 0
    ''' on edge p1-p2, u + v near 1 on edge p2-p3; for example u = 0, v = 0.4 is on p1-p3. If that
    ''' edge was already recorded in either node order, True marks a repeat; otherwise the edge is
    ''' recorded and False lets the caller count it. Interior hits record nothing, and a vertex hit
    ''' is filed under the first condition that holds.
    ''' </summary>
    Public Function OnEdgePreexistingInterfacePoint(ByRef x() As Double, ByRef triangle As surfaceTriangle, ByRef oe_n1 As List(Of surfacePoint), ByRef oe_n2 As List(Of surfacePoint)) As Boolean
        'describe a surface/volume
        If Math.Abs(x(1)) <= tol_RayCast Then
            If PreexistingEdgeNodesOnList(triangle.p1, triangle.p3, oe_n1, oe_n2) Then
                Return True
            End If
            If PreexistingEdgeNodesOnList(triangle.p3, triangle.p1, oe_n1, oe_n2) Then
                Return True
            End If

            oe_n1.Add(triangle.p1)
            oe_n2.Add(triangle.p3)


        ElseIf Math.Abs(x(2)) <= tol_RayCast Then
            If PreexistingEdgeNodesOnList(triangle.p1, triangle.p2, oe_n1, oe_n2) Then
                Return True
            End If
            If PreexistingEdgeNodesOnList(triangle.p2, triangle.p1, oe_n1, oe_n2) Then
                Return True
            End If
            oe_n1.Add(triangle.p1)
            oe_n2.Add(triangle.p2)
        ElseIf Math.Abs(x(1) + x(2) - 1) <= tol_RayCast Then
            If PreexistingEdgeNodesOnList(triangle.p2, triangle.p3, oe_n1, oe_n2) Then
                Return True
            End If
            If PreexistingEdgeNodesOnList(triangle.p3, triangle.p2, oe_n1, oe_n2) Then
                Return True
            End If
            oe_n1.Add(triangle.p2)
            oe_n2.Add(triangle.p3)
        End If
        Return False
    End Function
    ''' <summary>
    ''' Looks for an index j with oe_n1(j) equal to pi and oe_n2(j) equal to pj, comparing
    ''' coordinates exactly, so neighbouring triangles must share identical node coordinates to
    ''' match. When nothing matches the loop ends and the function returns its default False.
    ''' </summary>
    Public Function PreexistingEdgeNodesOnList(ByRef pi As surfacePoint, ByRef pj As surfacePoint, ByRef oe_n1 As List(Of surfacePoint), ByRef oe_n2 As List(Of surfacePoint)) As Boolean
        For j = 0 To oe_n1.Count - 1
            If oe_n1(j).x = pi.x Then
                If oe_n1(j).y = pi.y Then
                    If oe_n1(j).z = pi.z Then
                        If oe_n2(j).x = pj.x Then
                            If oe_n2(j).y = pj.y Then
                                If oe_n2(j).z = pj.z Then
                                    Return True
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' Solves la + t*lab = p1 + u*(p2 - p1) + v*(p3 - p1) for x = (t, u, v) by writing it as A*(t,
    ''' u, v) = la - p1, with -lab, p2 - p1 and p3 - p1 as the columns of A.
    ''' </summary>
    Public Sub IntersectSurface(ByRef id As Integer, ByRef lab() As Double, ByRef la() As Double, ByRef x() As Double)
        'x = la+t(lab)
        Dim A(2, 2) As Double
        A(0, 0) = -lab(0)
        A(1, 0) = -lab(1)
        A(2, 0) = -lab(2)

        A(0, 1) = meshTriangles(id).p2.x - meshTriangles(id).p1.x
        A(1, 1) = meshTriangles(id).p2.y - meshTriangles(id).p1.y
        A(2, 1) = meshTriangles(id).p2.z - meshTriangles(id).p1.z

        A(0, 2) = meshTriangles(id).p3.x - meshTriangles(id).p1.x
        A(1, 2) = meshTriangles(id).p3.y - meshTriangles(id).p1.y
        A(2, 2) = meshTriangles(id).p3.z - meshTriangles(id).p1.z

        Dim det As Double = LinearAlgebra3D.det3x3(A)
        ' An exactly zero determinant means the ray is parallel to the triangle plane or the
        ' triangle is degenerate; x then keeps the caller's sentinel values.
        If det = 0 Then
            Exit Sub
        End If
        Dim xt(2) As Double
        xt(0) = la(0) - meshTriangles(id).p1.x
        xt(1) = la(1) - meshTriangles(id).p1.y
        xt(2) = la(2) - meshTriangles(id).p1.z

        ' x is passed ByRef, so the caller's array variable is replaced by the solution.
        x = LinearAlgebra3D.solve3x3(A, xt)
    End Sub
    ''' <summary>
    ''' Returns the elevation that getZfromXY gives for the first non-boundary triangle whose plan
    ''' projection contains (xp, yp); if none does, zp comes back unchanged as the fallback.
    ''' </summary>
    Public Function SurfaceElevationAtHorPoint(ByRef xp As Double, ByRef yp As Double, ByRef zp As Double) As Double
        For i = 0 To meshTriangles.Count - 1
            If Not IsBoundary(meshTriangles(i)) Then
                If meshTriangles(i).withinTriangleHor(xp, yp) Then
                    Return meshTriangles(i).getZfromXY(xp, yp)

                End If
            End If
        Next
        Return zp
    End Function
    ''' <summary>
    ''' Builds render buffers for the non-boundary triangles, each lifted by cpos in z, with one
    ''' normal and one colour (channels scaled to 0..1) per triangle, plus a wireframe of the box
    ''' outline at Zo and of each excavation outline. Arrays are sized from NumNonBoundaries, so
    ''' CalcNonBoundaries must reflect the current meshTriangles.
    ''' </summary>
    Public Sub updateGraphics(ByRef color As Color, ByRef cpos As Single)
        Dim graphics As New GraphicsObjectInt
        Dim NumElem As Integer = NumNonBoundaries
        ' Nine floats per triangle (three vertices of x, y, z) and three indices; c counts only
        ' the triangles actually written.
        graphics.vertices = New Single(9 * NumElem - 1) {}
        graphics.normals = New Single(9 * NumElem - 1) {}
        graphics.colors = New Single(9 * NumElem - 1) {}
        graphics.indices = New Integer(3 * NumElem - 1) {}
        Dim c As Integer = 0
        For i = 0 To meshTriangles.Count - 1
            If Not IsBoundary(meshTriangles(i)) Then
                graphics.vertices(9 * c) = meshTriangles(i).p1.x
                graphics.vertices(9 * c + 1) = meshTriangles(i).p1.y
                graphics.vertices(9 * c + 2) = meshTriangles(i).p1.z + cpos

                graphics.vertices(9 * c + 3) = meshTriangles(i).p2.x
                graphics.vertices(9 * c + 4) = meshTriangles(i).p2.y
                graphics.vertices(9 * c + 5) = meshTriangles(i).p2.z + cpos


                graphics.vertices(9 * c + 6) = meshTriangles(i).p3.x
                graphics.vertices(9 * c + 7) = meshTriangles(i).p3.y
                graphics.vertices(9 * c + 8) = meshTriangles(i).p3.z + cpos
                Dim n1 As Single, n2 As Single, n3 As Single
                ' normal fills n1, n2 and n3 through its arguments; the same normal is written for
                ' all three vertices, giving flat shading.
                meshTriangles(i).normal(n1, n2, n3)
                graphics.normals(9 * c) = n1
                graphics.normals(9 * c + 1) = n2
                graphics.normals(9 * c + 2) = n3

                graphics.normals(9 * c + 3) = n1
                graphics.normals(9 * c + 4) = n2
                graphics.normals(9 * c + 5) = n3

                graphics.normals(9 * c + 6) = n1
                graphics.normals(9 * c + 7) = n2
                graphics.normals(9 * c + 8) = n3


                graphics.colors(9 * c) = color.R / 255
                graphics.colors(9 * c + 1) = color.G / 255
                graphics.colors(9 * c + 2) = color.B / 255

                graphics.colors(9 * c + 3) = color.R / 255
                graphics.colors(9 * c + 4) = color.G / 255
                graphics.colors(9 * c + 5) = color.B / 255

                graphics.colors(9 * c + 6) = color.R / 255
                graphics.colors(9 * c + 7) = color.G / 255
                graphics.colors(9 * c + 8) = color.B / 255

                ' Vertices are not shared between triangles, so indices simply run 0, 1, 2, 3 and
                ' onward.
                graphics.indices(3 * c + 0) = 3 * c + 0
                graphics.indices(3 * c + 1) = 3 * c + 1
                graphics.indices(3 * c + 2) = 3 * c + 2
                c += 1

            End If
        Next

        ' Wire budget: 4 box corners and 4 box edges, plus for each drawn excavation with n
        ' outline points 2n vertices (initial and final outlines) and 3n lines (two closed
        ' outlines and n connectors). For n = 4 that adds 8 vertices and 12 lines.
        Dim numwirevert As Integer = 4
        Dim linewirevert As Integer = 4
        For i = 0 To ExcavationsBackfills.Count - 1
            If Not ExcavationsBackfills(i).IgnoreExc_sameZ() Then
                numwirevert += 2 * ExcavationsBackfills(i).xi.Count
                linewirevert += 3 * ExcavationsBackfills(i).xi.Count


            End If
        Next
        graphics.Wirevertices = New Single(3 * numwirevert - 1) {}
        graphics.Wirecolors = New Single(3 * numwirevert - 1) {}
        graphics.Wireindices = New Integer(2 * linewirevert - 1) {}
        ' Box outline drawn as a rectangle at Zo + cpos, corners in order (xmin,ymin),
        ' (xmin,ymax), (xmax,ymax), (xmax,ymin), joined 0-1-2-3-0.
        graphics.Wirevertices(0) = xmin
        graphics.Wirevertices(1) = ymin
        graphics.Wirevertices(2) = Zo + cpos

        graphics.Wirevertices(3) = xmin
        graphics.Wirevertices(4) = ymax
        graphics.Wirevertices(5) = Zo + cpos

        graphics.Wirevertices(6) = xmax
        graphics.Wirevertices(7) = ymax
        graphics.Wirevertices(8) = Zo + cpos

        graphics.Wirevertices(9) = xmax
        graphics.Wirevertices(10) = ymin
        graphics.Wirevertices(11) = Zo + cpos

        graphics.Wireindices(0) = 0
        graphics.Wireindices(1) = 1

        graphics.Wireindices(2) = 1
        graphics.Wireindices(3) = 2

        graphics.Wireindices(4) = 2
        graphics.Wireindices(5) = 3

        graphics.Wireindices(6) = 3
        graphics.Wireindices(7) = 0
        ' u is the first free vertex slot and v the first free line slot; both start after the 4
        ' box corners and 4 box edges.
        Dim u = 4
        Dim v = 4 'counter of last position in indieces array
        For j = 0 To ExcavationsBackfills.Count - 1
            If Not ExcavationsBackfills(j).IgnoreExc_sameZ() Then
                For i = 0 To ExcavationsBackfills(j).xi.Count - 1
                    ' Initial outline (xi, yi, zi) takes slots u to u+n-1; the final outline (xf,
                    ' yf, zf) takes the following n slots.
                    graphics.Wirevertices(3 * (u + i) + 1 - 1) = ExcavationsBackfills(j).xi(i)
                    graphics.Wirevertices(3 * (u + i) + 2 - 1) = ExcavationsBackfills(j).yi(i)
                    graphics.Wirevertices(3 * (u + i) + 3 - 1) = ExcavationsBackfills(j).zi(i) + cpos
                Next
                For i = 0 To ExcavationsBackfills(j).xi.Count - 1
                    graphics.Wirevertices(3 * (u + ExcavationsBackfills(j).xi.Count + i) + 1 - 1) = ExcavationsBackfills(j).xf(i)
                    graphics.Wirevertices(3 * (u + ExcavationsBackfills(j).xi.Count + i) + 2 - 1) = ExcavationsBackfills(j).yf(i)
                    graphics.Wirevertices(3 * (u + ExcavationsBackfills(j).xi.Count + i) + 3 - 1) = ExcavationsBackfills(j).zf(i) + cpos
                Next

                ' Lines join point i to point i+1 around the initial outline, then a closing line
                ' joins its first and last points.
                For i = 0 To ExcavationsBackfills(j).xi.Count - 2
                    graphics.Wireindices(2 * (v + i) + 1 - 1) = u + i
                    graphics.Wireindices(2 * (v + i) + 2 - 1) = u + i + 1
                Next
                graphics.Wireindices(2 * (v + ExcavationsBackfills(j).xi.Count - 1) + 1 - 1) = u
                graphics.Wireindices(2 * (v + ExcavationsBackfills(j).xi.Count - 1) + 2 - 1) = u + ExcavationsBackfills(j).xi.Count - 1

                ' Same closed loop for the final outline, offset by n vertices.
                For i = 0 To ExcavationsBackfills(j).xi.Count - 2
                    graphics.Wireindices(2 * (v + ExcavationsBackfills(j).xi.Count + i) + 1 - 1) = u + ExcavationsBackfills(j).xi.Count + i
                    graphics.Wireindices(2 * (v + ExcavationsBackfills(j).xi.Count + i) + 2 - 1) = u + ExcavationsBackfills(j).xi.Count + i + 1
                Next
                graphics.Wireindices(2 * (v + 2 * ExcavationsBackfills(j).xi.Count - 1) + 1 - 1) = u + ExcavationsBackfills(j).xi.Count
                graphics.Wireindices(2 * (v + 2 * ExcavationsBackfills(j).xi.Count - 1) + 2 - 1) = u + 2 * ExcavationsBackfills(j).xi.Count - 1

                ' Connectors join point i of the initial outline to point i of the final outline.
                For i = 0 To ExcavationsBackfills(j).xi.Count - 1
                    graphics.Wireindices(2 * (v + 2 * ExcavationsBackfills(j).xi.Count + i) + 1 - 1) = u + i
                    graphics.Wireindices(2 * (v + 2 * ExcavationsBackfills(j).xi.Count + i) + 2 - 1) = u + ExcavationsBackfills(j).xi.Count + i
                Next

                ' Advance by this excavation's 2n vertices and 3n lines, matching the budget
                ' counted above.
                u = u + 2 * ExcavationsBackfills(j).xi.Count
                v = v + 3 * ExcavationsBackfills(j).xi.Count
            End If
        Next
        graphics3D = graphics

    End Sub
    ''' <summary>
    ''' Builds buffers for every mesh triangle, boundary faces included, in a fixed colour lifted
    ''' 0.01 in z, and a wireframe of each triangle's three edges that reuses the same vertex array.
    ''' Wirecolors is allocated but left at zero.
    ''' </summary>
    Public Sub updateGraphicsTriangles()
        Dim graphics As New GraphicsObjectInt
        Dim numobjects As Integer = meshTriangles.Count
        graphics.vertices = New Single(9 * numobjects - 1) {}
        graphics.normals = New Single(9 * numobjects - 1) {}
        graphics.colors = New Single(9 * numobjects - 1) {}
        graphics.indices = New Integer(3 * numobjects - 1) {}
        Dim color As Color = Color.LightGoldenrodYellow
        Dim cpos As Single = 0.01
        Dim c = 0
        For i = 0 To meshTriangles.Count - 1
            graphics.vertices(9 * c) = meshTriangles(i).p1.x
            graphics.vertices(9 * c + 1) = meshTriangles(i).p1.y
            graphics.vertices(9 * c + 2) = meshTriangles(i).p1.z + cpos

            graphics.vertices(9 * c + 3) = meshTriangles(i).p2.x
            graphics.vertices(9 * c + 4) = meshTriangles(i).p2.y
            graphics.vertices(9 * c + 5) = meshTriangles(i).p2.z + cpos

            graphics.vertices(9 * c + 6) = meshTriangles(i).p3.x
            graphics.vertices(9 * c + 7) = meshTriangles(i).p3.y
            graphics.vertices(9 * c + 8) = meshTriangles(i).p3.z + cpos


            Dim n1 As Single, n2 As Single, n3 As Single
            meshTriangles(i).normal(n1, n2, n3)
            graphics.normals(9 * c) = n1
            graphics.normals(9 * c + 1) = n2
            graphics.normals(9 * c + 2) = n3

            graphics.normals(9 * c + 3) = n1
            graphics.normals(9 * c + 4) = n2
            graphics.normals(9 * c + 5) = n3

            graphics.normals(9 * c + 6) = n1
            graphics.normals(9 * c + 7) = n2
            graphics.normals(9 * c + 8) = n3

            graphics.colors(9 * c) = color.R / 255
            graphics.colors(9 * c + 1) = color.G / 255
            graphics.colors(9 * c + 2) = color.B / 255

            graphics.colors(9 * c + 3) = color.R / 255
            graphics.colors(9 * c + 4) = color.G / 255
            graphics.colors(9 * c + 5) = color.B / 255

            graphics.colors(9 * c + 6) = color.R / 255
            graphics.colors(9 * c + 7) = color.G / 255
            graphics.colors(9 * c + 8) = color.B / 255

            graphics.indices(3 * c + 0) = 3 * c + 0
            graphics.indices(3 * c + 1) = 3 * c + 1
            graphics.indices(3 * c + 2) = 3 * c + 2
            c += 1
        Next
        graphics.Wirevertices = graphics.vertices
        graphics.Wirecolors = New Single(9 * numobjects - 1) {}
        ' Six indices per triangle: edges 0-1, 1-2 and 2-0 of its own three vertices.
        graphics.Wireindices = New Integer(6 * numobjects - 1) {}
        c = 0
        For i = 0 To meshTriangles.Count - 1
            graphics.Wireindices(6 * c) = 3 * c + 0
            graphics.Wireindices(6 * c + 1) = 3 * c + 1

            graphics.Wireindices(6 * c + 2) = 3 * c + 1
            graphics.Wireindices(6 * c + 3) = 3 * c + 2

            graphics.Wireindices(6 * c + 4) = 3 * c + 2
            graphics.Wireindices(6 * c + 5) = 3 * c + 0


            c += 1
        Next
        graphics3D = graphics
    End Sub

    ''' <summary>
    ''' Draws the buffers from the last updateGraphics or updateGraphicsTriangles call: wireframe
    ''' first, then lit faces.
    ''' </summary>
    Public Sub renderGraphics()
        graphics3D.renderingStyle = 1
        graphics3D.drawWire()
        graphics3D.drawGraphicsLight()
    End Sub
    ''' <summary>
    ''' Same as renderGraphics but draws the faces at opacity 0.5.
    ''' </summary>
    Public Sub renderGraphicsOpacity()
        graphics3D.renderingStyle = 1
        graphics3D.drawWire()
        graphics3D.drawGraphicsOpacity(0.5)
    End Sub
End Class
End Namespace
