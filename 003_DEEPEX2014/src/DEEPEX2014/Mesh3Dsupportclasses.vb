' Builds excavation geometry for 3D finite-element meshing and answers plan-view and elevation
' point tests against it. FEextrudedPerimeter3D reads a project perimeter and records each vertex
' twice, once at the base-surface elevation and once at the stage elevation. It must be filled by
' addExcavationDKclass before use, because that call sets the coordinate lists, the bounding box
' and the wall triangles that its other members read. Both classes test whether a point is inside
' a polygon by drawing a segment from the point to a spot beyond the polygon's maxima and counting
' the edges it crosses with SegmentsIntersecting. FEperimeter3D wraps fixed coordinate arrays and
' derives a centre and a plane from them.
Namespace DEEPEX2014
Public Class FEextrudedPerimeter3D
    ''' <summary>
    ''' The i-lists hold the initial (base) vertex positions and the f-lists the final (stage)
    ''' positions; x and y are copied into both, so only z differs between them.
    ''' </summary>
    Public xi As New List(Of Double)
    Public yi As New List(Of Double)
    Public zi As New List(Of Double)
    Public xf As New List(Of Double)
    Public yf As New List(Of Double)
    Public zf As New List(Of Double)
    ''' <summary>
    ''' Two triangles per perimeter edge, including the closing edge, spanning the band between the
    ''' initial and final rings.
    ''' </summary>
    Public sideLocTriangles As New List(Of surfaceTriangle)

    ''' <summary>
    ''' Only the horizontal value 0 is handled by InInitialPerimeter and pointaboveSurface.
    ''' </summary>
    Public type As Integer = 0
    Public Const type_Horizontal As Integer = 0
    ''' <summary>
    ''' Starts as cut; addExcavationDKclass can only switch it to fill, never back.
    ''' </summary>
    Public ExcavationType As Integer = 0
    Public Const excavationType_cut As Integer = 0
    Public Const excavationType_fill As Integer = 1

    ''' <summary>
    ''' Plan-view bounding box of the perimeter, set only by addExcavationDKclass and used as a
    ''' quick reject in withinperimeterHorizontal_OnlyInternal.
    ''' </summary>
    Private Xmin_ap As Double
    Private Xmax_ap As Double
    Private Ymin_ap As Double
    Private Ymax_ap As Double

    ''' <summary>
    ''' Fills the vertex lists from project.NODES through the perimeter's N1 indices, takes each
    ''' initial z from the base surface and each final z from the stage topography or user
    ''' elevation, then builds the bounding box and the wall triangles. The perimeter needs at least
    ''' one point, since xi(0) seeds the box.
    ''' </summary>
    Friend Sub addExcavationDKclass(ByRef project As MOD_3D_Project.Project3D_Deep,
                            ByRef DKsurf As Surface3D,
                              ByRef BaseSurf As FEsurface3D,
                            ByRef stg As Integer)
        xi.Clear()
        yi.Clear()
        zi.Clear()
        xf.Clear()
        yf.Clear()
        zf.Clear()



        '0-check for excavation type
        If DKsurf.ExcavationType = 2 Then
            ExcavationType = excavationType_fill
        End If

        ' Clamps the stage to the last Zuser entry, so stage 7 with Zuser bounds 0..4 reads
        ' Zuser(4); a negative stage is not clamped.
        Dim stge_f As Integer = Math.Min(stg, DKsurf.Zuser.GetUpperBound(0))

        ' A flat base lying below the target elevation is treated as fill even when the surface
        ' code is not 2. VB's And evaluates both sides.
        If BaseSurf.type = 0 And BaseSurf.Zo < DKsurf.Zuser(stge_f) Then
            ExcavationType = excavationType_fill
        End If
        '1-TopoStage for DK analysis
        Dim stgC As TopoStageCollection = DKsurf.ReturnStageTopoForStage(stg)
        ' Loops over PTS.Count but indexes N1, so N1 must have at least as many entries as PTS.
        For i As Integer = 0 To project.Perimeters3D(DKsurf.iPER).PTS.Count - 1
            xi.Add(project.NODES(project.Perimeters3D(DKsurf.iPER).N1(i)).X)
            xf.Add(project.NODES(project.Perimeters3D(DKsurf.iPER).N1(i)).X)
            yi.Add(project.NODES(project.Perimeters3D(DKsurf.iPER).N1(i)).Y)
            yf.Add(project.NODES(project.Perimeters3D(DKsurf.iPER).N1(i)).Y)

            ' Only base types 0 and 1 append to zi; the base type must be one of them for zi to
            ' stay as long as xi, which the side-triangle builder indexes in step.
            If BaseSurf.type = 0 Then
                zi.Add(BaseSurf.Zo)
            ElseIf BaseSurf.type = 1 Then
                ' A type-1 base starts a fill from its lowest elevation and a cut from its
                ' highest.
                If DKsurf.ExcavationType = 2 Then
                    zi.Add(BaseSurf.zmin)
                Else
                    zi.Add(BaseSurf.zmax)
                End If

            End If
            If stgC Is Nothing Then
                zf.Add(DKsurf.Zuser(stge_f))
            Else
                ' Samples the staged topography at this vertex's plan position, which was appended
                ' just above.
                zf.Add(stgC.GetElevationAtPoint(xi(i), yi(i)))

            End If
        Next
        'check if interior points are within the initial ZO
        If stgC IsNot Nothing Then
            For Each pt As ValriLix.Entities.sTopoPoint In stgC.TopoPoints.Points
                If Mod_Math.PointInPolygon(xi, yi, CType(pt, ValriLix.sVector2).x, CType(pt, ValriLix.sVector2).y) Then

                End If
            Next
        End If

        ' The box is seeded from the first vertex, so an empty perimeter throws here.
        Xmin_ap = xi(0)
        Xmax_ap = xi(0)
        Ymin_ap = yi(0)
        Ymax_ap = yi(0)
        For i As Integer = 0 To xi.Count - 1
            Xmin_ap = Math.Min(xi(i), Xmin_ap)
            Ymin_ap = Math.Min(yi(i), Ymin_ap)
            Xmax_ap = Math.Max(xi(i), Xmax_ap)
            Ymax_ap = Math.Max(yi(i), Ymax_ap)
        Next

        CreateLocationSideTriangles()
    End Sub
    ''' <summary>
    ''' Treats each edge i to i+1 as a quad between the initial and final rings and splits it into
    ''' two triangles: (initial i, initial i+1, final i) and (final i, final i+1, initial i+1). For
    ''' 4 vertices, the loop adds 6 triangles and the closing edge adds 2 more, 8 in total.
    ''' Triangles are appended without clearing the list.
    ''' </summary>
    Public Sub CreateLocationSideTriangles()
        For i As Integer = 0 To xi.Count - 2
            sideLocTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xi(i), yi(i), zi(i)),
                                             New surfacePoint(0, xi(i + 1), yi(i + 1), zi(i + 1)),
                                             New surfacePoint(0, xf(i), yf(i), zf(i))))
            sideLocTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xf(i), yf(i), zf(i)),
                                             New surfacePoint(0, xf(i + 1), yf(i + 1), zf(i + 1)),
                                             New surfacePoint(0, xi(i + 1), yi(i + 1), zi(i + 1))))
        Next
        ' The closing edge from the last vertex back to the first, which the loop does not reach.
        sideLocTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xi(xi.Count - 1), yi(xi.Count - 1), zi(xi.Count - 1)),
                                         New surfacePoint(0, xi(0), yi(0), zi(0)),
                                         New surfacePoint(0, xf(xi.Count - 1), yf(xi.Count - 1), zf(xi.Count - 1))))
        sideLocTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xf(xi.Count - 1), yf(xi.Count - 1), zf(xi.Count - 1)),
                                         New surfacePoint(0, xf(0), yf(0), zf(0)),
                                         New surfacePoint(0, xi(0), yi(0), zi(0))))
    End Sub

    ''' <summary>
    ''' True only when every final z equals its initial z exactly, with no tolerance; an empty zf
    ''' gives True. Iterates zf's count and indexes zi, so zi must be at least as long.
    ''' </summary>
    Public Function IgnoreExc_sameZ() As Boolean

        For i As Integer = 0 To zf.Count - 1
            If zf(i) <> zi(i) Then
                Return False
            End If

        Next
        Return True
    End Function

    ''' <summary>
    ''' Copies the plan coordinates into arrays and extrudes them, passing only the first vertex's
    ''' initial and final elevations. Nothing is added when no vertex changes elevation.
    ''' </summary>
    Public Sub addMesh(ByRef mesh3d As Gmsh3D)
        Dim xifx(xi.Count - 1) As Double
        Dim yifx(yi.Count - 1) As Double
        For i As Integer = 0 To xi.Count - 1
            xifx(i) = xi(i)
            yifx(i) = yi(i)
        Next
        If IgnoreExc_sameZ() = False Then

            mesh3d.addExtrudedPolygon(xifx, yifx, 0, 0, zi(0), 0, 0, zf(0))
        End If
    End Sub

    ''' <summary>
    ''' True when the triangle's centre lies in any wall triangle according to
    ''' surfaceTriangle.withinTriangle; an empty wall list gives False.
    ''' </summary>
    Public Function InBoundaryExcavationSurfaces(ByRef triangle As FElinearTriangle3D) As Boolean
        For i As Integer = 0 To sideLocTriangles.Count - 1
            If sideLocTriangles(i).withinTriangle(triangle.xc, triangle.yc, triangle.zc) Then
                Return True
            End If
        Next
        Return False


    End Function
    ''' <summary>
    ''' For the horizontal type, the point must sit at zi(0) within 1e-8 and then pass the plan
    ''' test, which counts boundary points as inside.
    ''' </summary>
    Public Function InInitialPerimeter(ByRef xp As Double, ByRef yp As Double, ByRef zp As Double)
        If type = type_Horizontal Then
            If Math.Abs(zp - zi(0)) < 0.00000001 Then
                Return withinperimeterHorizontal(xp, yp)
            Else
                Return False
            End If
        Else

        End If
    End Function
    ''' <summary>
    ''' Finds the polygon's maxima (the search starts from -1e6), pushes a far point 17% beyond in x
    ''' and 6.3% in y, and counts the edges crossed by the segment from that point to the query.
    ''' Touching or running along an edge returns True at once. Example: for a unit square and the
    ''' point (0.5,0.5), the far point is (1.17,1.063); only the right edge is crossed (at y≈0.92),
    ''' so count 1 is odd and the point is inside.
    ''' </summary>
    Public Function withinperimeterHorizontal(ByVal xo As Double, ByVal yo As Double) As Boolean
        Dim x As Double = -1000000
        Dim y As Double = -1000000
        Dim i As Integer

        For i = 0 To xi.Count - 1
            x = Math.Max(x, xi(i))
            y = Math.Max(y, yi(i))
        Next


        '----------------> internal
        Dim count As Integer = 0
        Dim xinfty, ynfty As Double
        xinfty = x + Math.Abs(0.17 * x)
        ' A maximum of 0 would leave the far point on the polygon's extent, so it is moved to 1.
        If Math.Abs(xinfty) <= 0.001 Then
            xinfty = 1
        End If
        ynfty = y + Math.Abs(0.063 * y)
        If Math.Abs(ynfty) <= 0.001 Then
            ynfty = 1
        End If
        ' In each call the polygon edge is seg1 and the test segment is seg2; codes 1 and 2 mean
        ' the point lies on or touches the boundary.
        For i = 0 To xi.Count - 2
            Dim results = SegmentsIntersecting(New MeshSegment(New MeshNode(0, xi(i), yi(i), 0), New MeshNode(0, xi(i + 1), yi(i + 1), 0)),
                                       New MeshSegment(New MeshNode(0, xinfty, ynfty, 0), New MeshNode(0, xo, yo, 0)))
            If (results(0) = 1) Or (results(0) = 2) Then
                Return True
            ElseIf results(0) = 3 Then
                count = count + 1
            End If
        Next
        ' The closing edge from the last vertex back to the first.
        Dim results2 = SegmentsIntersecting(New MeshSegment(New MeshNode(0, xi(xi.Count - 1), yi(xi.Count - 1), 0), New MeshNode(0, xi(0), yi(0), 0)),
                                       New MeshSegment(New MeshNode(0, xinfty, ynfty, 0), New MeshNode(0, xo, yo, 0)))
        If (results2(0) = 1) Or (results2(0) = 2) Then
            Return True
        ElseIf results2(0) = 3 Then
            count = count + 1
        End If
        If (count Mod 2) = 0 Then
            Return False
        Else
            Return True
        End If


    End Function
    ''' <summary>
    ''' Same crossing test with three results, after a bounding-box reject that relies on the box
    ''' fields set by addExcavationDKclass.
    ''' </summary>
    Public Function withinperimeterHorizontal_OnlyInternal(ByVal xo As Double, ByVal yo As Double) As Integer
        '0-outside
        '1=internal
        '2=boundary

        If xo < Xmin_ap Then Return 0
        If xo > Xmax_ap Then Return 0
        If yo < Ymin_ap Then Return 0
        If yo > Ymax_ap Then Return 0
        Dim x As Double = -1000000
        Dim y As Double = -1000000
        Dim i As Integer

        For i = 0 To xi.Count - 1
            x = Math.Max(x, xi(i))
            y = Math.Max(y, yi(i))
        Next


        '----------------> internal
        Dim count As Integer = 0
        Dim xinfty, ynfty As Double
        xinfty = x + Math.Abs(0.17 * x)
        If Math.Abs(xinfty) <= 0.001 Then
            xinfty = 1
        End If
        ynfty = y + Math.Abs(0.063 * y)
        If Math.Abs(ynfty) <= 0.001 Then
            ynfty = 1
        End If
        For i = 0 To xi.Count - 2
            Dim results = SegmentsIntersecting(New MeshSegment(New MeshNode(0, xi(i), yi(i), 0), New MeshNode(0, xi(i + 1), yi(i + 1), 0)),
                                       New MeshSegment(New MeshNode(0, xinfty, ynfty, 0), New MeshNode(0, xo, yo, 0)))
            If (results(0) = 1) Or (results(0) = 2) Then
                Return 2
            ElseIf results(0) = 3 Then
                count = count + 1
            End If
        Next
        Dim results2 = SegmentsIntersecting(New MeshSegment(New MeshNode(0, xi(xi.Count - 1), yi(xi.Count - 1), 0), New MeshNode(0, xi(0), yi(0), 0)),
                                       New MeshSegment(New MeshNode(0, xinfty, ynfty, 0), New MeshNode(0, xo, yo, 0)))
        If (results2(0) = 1) Or (results2(0) = 2) Then
            Return 2
        ElseIf results2(0) = 3 Then
            count = count + 1
        End If
        If (count Mod 2) = 0 Then
            Return 0

        Else
            Return 1

        End If


    End Function
    ''' <summary>
    ''' Horizontal case only: strictly above the first final elevation, so a point exactly at zf(0)
    ''' is not above.
    ''' </summary>
    Public Function pointaboveSurface(ByRef xp As Double, ByRef yp As Double, ByRef zp As Double) As Boolean
        If type = type_Horizontal Then
            If zp > zf(0) Then
                Return True
            Else
                Return False
            End If
        Else

        End If
    End Function
    ''' <summary>
    ''' Returns an untyped array whose first entry is 0 for no hit, parallel or identical segments,
    ''' 1 for collinear, 2 for an endpoint touch and 3 for a crossing. Code 3 also carries the
    ''' crossing x and y. Example: edge (0,0)-(2,0) with segment (1,-1)-(1,1) gives crossRS=4,
    ''' t=u=0.5 and returns 3 with the point (1,0). Callers read the entry through late binding.
    ''' </summary>
    Public Function SegmentsIntersecting(seg1 As MeshSegment, seg2 As MeshSegment)
        Dim tol As Double = 0.0000001
        Dim nodei1 = seg1.n1
        Dim nodef1 = seg1.n2
        Dim nodei2 = seg2.n1
        Dim nodef2 = seg2.n2
        Dim r As MeshNode = New MeshNode(0, nodef1.x - nodei1.x, nodef1.y - nodei1.y, 0)
        Dim s As MeshNode = New MeshNode(0, nodef2.x - nodei2.x, nodef2.y - nodei2.y, 0)
        Dim qpr As MeshNode = New MeshNode(0, nodei2.x - nodei1.x, nodei2.y - nodei1.y, 0)
        Dim crossRS As Double = cross2D(r, s)
        Dim crossQPR As Double = cross2D(qpr, r) 'q-p
        Dim crossQPS As Double = cross2D(qpr, s) 'q-p

        ' If two segments are actually the same segment and the nodes are identical only the condition is checked:
        If nodei1.x = nodef2.x And nodei1.y = nodef2.y And nodef1.x = nodei2.x And nodef1.y = nodei2.y Then
            Dim rets(0) As Integer
            rets(0) = 0
            Return rets
        End If

        If nodei1.x = nodei2.x And nodei1.y = nodei2.y And nodef1.x = nodef2.x And nodef1.y = nodef2.y Then
            Dim rets(0) As Integer
            rets(0) = 0
            Return rets
        End If
        ' Collinear means on the same line; whether the two segments actually overlap is not
        ' checked, so they may be disjoint and still return 1.
        If Math.Abs(crossRS) <= tol And Math.Abs(crossQPR) <= tol Then
            'collinear
            Dim rets(0) As Integer
            rets(0) = 1
            Return rets
        Else
            ' Any |crossQPR| within tol was already taken above, so this catches every remaining
            ' near-parallel pair. Past this point, |crossRS| exceeds tol and the divisions are
            ' safe.
            If Math.Abs(crossRS) <= tol And crossQPR <> 0 Then

                Dim rets(0) As Integer
                rets(0) = 0
                Return rets ' parallel lines
            End If
        End If

        ' t runs along seg1 and u along seg2; rounding to 8 decimals snaps values near an endpoint
        ' onto exactly 0 or 1.
        Dim t As Double = Math.Round(crossQPS / crossRS, 8)
        Dim u As Double = Math.Round(crossQPR / crossRS, 8)
        'now the conditions
        'endpoint intercept
        If (t = 1 Or t = 0) And (u = 1 Or u = 0) Then
            'endpoint intercept
            Dim rets(0) As Integer
            rets(0) = 2
            Return rets
        ElseIf t = 1 And (u > 0 And u < 1) Then
            'endpoint intercept

            Dim rets(2) As Integer
            rets(0) = 2 'interior intersection
            rets(1) = 2
            rets(2) = 2
            Return rets
        ElseIf t = 0 And (u > 0 And u < 1) Then
            'endpoint intercept
            Dim rets(2) As Integer
            rets(0) = 2 'interior intersection
            rets(1) = 2
            rets(2) = 1
            Return rets
        ElseIf u = 1 And (t > 0 And t < 1) Then
            Dim rets(2) As Integer
            rets(0) = 2 'interior intersection
            rets(1) = 1
            rets(2) = 2

            Return rets
        ElseIf u = 0 And (t > 0 And t < 1) Then
            Dim rets(2) As Integer
            rets(0) = 2 'interior intersection
            rets(1) = 1
            rets(2) = 1
            Return rets


        End If
        'and eventually the final condition
        If crossRS <> 0 And (t >= 0 And t <= 1) And (u >= 0 And u <= 1) Then
            Dim rets(2) As Double
            rets(0) = 3 'singleintersection
            rets(1) = Math.Round(nodei1.x + t * r.x, 8)
            rets(2) = Math.Round(nodei1.y + t * r.y, 8)
            Return rets
        Else
            Dim rets(0) As Integer
            rets(0) = 0
            Return rets
        End If

    End Function
    ''' <summary>
    ''' The z-component of the cross product of two plan vectors; the parameters are untyped, so .x
    ''' and .y are resolved late.
    ''' </summary>
    Public Function cross2D(u, v)
        Return u.x * v.y - u.y * v.x
    End Function


End Class
''' <summary>
''' Keeps the caller's arrays by reference, derives a vertex centre and a plane from the first three
''' points, and meshes the polygon as one planar surface.
''' </summary>
Public Class FEperimeter3D
    Public xi(), yi(), zi() As Double
    Public xc, yc, zc As Double
    Public Plane As New FEplane3D

    Public Sub New(ByRef xi() As Double, ByRef yi() As Double, ByRef zi() As Double)
        Me.xi = xi
        Me.yi = yi
        Me.zi = zi
        'calculate the center of the perimeter
        For i As Integer = 0 To xi.GetUpperBound(0) - 1
            xc += xi(i) / (xi.GetUpperBound(0))
            yc += yi(i) / (xi.GetUpperBound(0))
            zc += zi(i) / (xi.GetUpperBound(0))
        Next
        ' Needs at least three vertices.
        Plane = New FEplane3D(xi(0), yi(0), zi(0), xi(1), yi(1), zi(1), xi(2), yi(2), zi(2))


    End Sub


    Public Sub addMesh(ByRef mesh3d As Gmsh3D)
        mesh3d.addplanarSurfaceMultiPoints(xi, yi, zi)
    End Sub
    ''' <summary>
    ''' The same far-point crossing count as in FEextrudedPerimeter3D, here over the array fields;
    ''' touching the boundary returns True.
    ''' </summary>
    Public Function withinperimeterHorizontal(ByVal xo As Double, ByVal yo As Double) As Boolean
        Dim x As Double = -1000000
        Dim y As Double = -1000000
        Dim i As Integer

        For i = 0 To xi.Count - 1
            x = Math.Max(x, xi(i))
            y = Math.Max(y, yi(i))
        Next


        '----------------> internal
        Dim count As Integer = 0
        Dim xinfty, ynfty As Double
        xinfty = x + Math.Abs(0.17 * x)
        If Math.Abs(xinfty) <= 0.001 Then
            xinfty = 1
        End If
        ynfty = y + Math.Abs(0.063 * y)
        If Math.Abs(ynfty) <= 0.001 Then
            ynfty = 1
        End If
        For i = 0 To xi.Count - 2
            Dim results = SegmentsIntersecting(New MeshSegment(New MeshNode(0, xi(i), yi(i), 0), New MeshNode(0, xi(i + 1), yi(i + 1), 0)),
                                       New MeshSegment(New MeshNode(0, xinfty, ynfty, 0), New MeshNode(0, xo, yo, 0)))
            If (results(0) = 1) Or (results(0) = 2) Then
                Return True
            ElseIf results(0) = 3 Then
                count = count + 1
            End If
        Next
        Dim results2 = SegmentsIntersecting(New MeshSegment(New MeshNode(0, xi(xi.Count - 1), yi(xi.Count - 1), 0), New MeshNode(0, xi(0), yi(0), 0)),
                                       New MeshSegment(New MeshNode(0, xinfty, ynfty, 0), New MeshNode(0, xo, yo, 0)))
        If (results2(0) = 1) Or (results2(0) = 2) Then
            Return True
        ElseIf results2(0) = 3 Then
            count = count + 1
        End If
        If (count Mod 2) = 0 Then
            Return False
        Else
            Return True
        End If


    End Function
    ''' <summary>
    ''' The same codes as the other SegmentsIntersecting: 0 none or parallel, 1 collinear, 2
    ''' endpoint touch, 3 crossing with its point.
    ''' </summary>
    Public Function SegmentsIntersecting(seg1 As MeshSegment, seg2 As MeshSegment)
        Dim tol As Double = 0.0000001
        Dim nodei1 = seg1.n1
        Dim nodef1 = seg1.n2
        Dim nodei2 = seg2.n1
        Dim nodef2 = seg2.n2
        Dim r As MeshNode = New MeshNode(0, nodef1.x - nodei1.x, nodef1.y - nodei1.y, 0)
        Dim s As MeshNode = New MeshNode(0, nodef2.x - nodei2.x, nodef2.y - nodei2.y, 0)
        Dim qpr As MeshNode = New MeshNode(0, nodei2.x - nodei1.x, nodei2.y - nodei1.y, 0)
        Dim crossRS As Double = cross2D(r, s)
        Dim crossQPR As Double = cross2D(qpr, r) 'q-p
        Dim crossQPS As Double = cross2D(qpr, s) 'q-p

        ' If two segments are actually the same segment and the nodes are identical only the condition is checked:
        If nodei1.x = nodef2.x And nodei1.y = nodef2.y And nodef1.x = nodei2.x And nodef1.y = nodei2.y Then
            Dim rets(0) As Integer
            rets(0) = 0
            Return rets
        End If

        If nodei1.x = nodei2.x And nodei1.y = nodei2.y And nodef1.x = nodef2.x And nodef1.y = nodef2.y Then
            Dim rets(0) As Integer
            rets(0) = 0
            Return rets
        End If
        If Math.Abs(crossRS) <= tol And Math.Abs(crossQPR) <= tol Then
            'collinear
            Dim rets(0) As Integer
            rets(0) = 1
            Return rets
        Else
            If Math.Abs(crossRS) <= tol And crossQPR <> 0 Then

                Dim rets(0) As Integer
                rets(0) = 0
                Return rets ' parallel lines
            End If
        End If

        Dim t As Double = Math.Round(crossQPS / crossRS, 8)
        Dim u As Double = Math.Round(crossQPR / crossRS, 8)
        'now the conditions
        'endpoint intercept
        If (t = 1 Or t = 0) And (u = 1 Or u = 0) Then
            'endpoint intercept
            Dim rets(0) As Integer
            rets(0) = 2
            Return rets
        ElseIf t = 1 And (u > 0 And u < 1) Then
            'endpoint intercept

            Dim rets(2) As Integer
            rets(0) = 2 'interior intersection
            rets(1) = 2
            rets(2) = 2
            Return rets
        ElseIf t = 0 And (u > 0 And u < 1) Then
            'endpoint intercept
            Dim rets(2) As Integer
            rets(0) = 2 'interior intersection
            rets(1) = 2
            rets(2) = 1
            Return rets
        ElseIf u = 1 And (t > 0 And t < 1) Then
            Dim rets(2) As Integer
            rets(0) = 2 'interior intersection
            rets(1) = 1
            rets(2) = 2

            Return rets
        ElseIf u = 0 And (t > 0 And t < 1) Then
            Dim rets(2) As Integer
            rets(0) = 2 'interior intersection
            rets(1) = 1
            rets(2) = 1
            Return rets


        End If
        'and eventually the final condition
        If crossRS <> 0 And (t >= 0 And t <= 1) And (u >= 0 And u <= 1) Then
            Dim rets(2) As Double
            rets(0) = 3 'singleintersection
            rets(1) = Math.Round(nodei1.x + t * r.x, 8)
            rets(2) = Math.Round(nodei1.y + t * r.y, 8)
            Return rets
        Else
            Dim rets(0) As Integer
            rets(0) = 0
            Return rets
        End If

    End Function
    ''' <summary>
    ''' The plan cross product used for the t and u parameters above.
    ''' </summary>
    Public Function cross2D(u, v)
        Return u.x * v.y - u.y * v.x
    End Function
End Class
End Namespace
