' Builds a gmsh geometry from merged points, straight and arc segments and planar surfaces, writes
' it out as a .geo script, runs gmsh.exe on it and loads the resulting nodes and elements. Shape
' helpers such as the extruded polygons and the box face go through addgetPoint, then
' addgetsegment or addgetarcsegment, then append to Surfaces, so each new shape reuses the points
' and edges already present. The zero-based ids these calls return are also the list positions
' used to index points and segments, and the writers add one to them to form gmsh tags. The run
' methods expect the script at MeshInput.geo in the mesh folder, so outMesh or outMesh2Dsurfaces
' must write it there first; ReadMesh then parses MeshOutput.msh from the same folder.
Namespace DEEPEX2014
Public Class Gmsh3D

    ''' <summary>
    ''' When True at write time, outMesh replaces lsoil with 10000 and writes the constant-size
    ''' field even if edge or box fields exist.
    ''' </summary>
    Public SuperCoarseMesh As Boolean = False
    ''' <summary>
    ''' When True, outMesh writes no Box(1), so any volume must come from the fragment steps alone.
    ''' </summary>
    Public IgnoreBox As Boolean = False

    Public useDelaunay As Boolean = False 'gmsh will use Delaunay Algorithm before apply Frontal Delaunay
    ''' <summary>
    ''' Adds a step that fragments all surfaces by all points before the other fragment steps.
    ''' </summary>
    Public AllPointsInSurfaces As Boolean = False
    ''' <summary>
    ''' When True, outMesh skips the fragments of surfaces by points and curves and of volumes by
    ''' curves, keeping only the fragment of volumes by surfaces.
    ''' </summary>
    Public LimitToSurfaceOnVolumes As Boolean = False

    ''' <summary>
    ''' Number of decimals used to round coordinates when deciding whether two points are the same:
    ''' with 4, 2.00003 and 2.00001 both become 2.0 and merge, while 2.0001 and 2.0002 stay apart.
    ''' </summary>
    Public tolLength As Integer = 4
    ''' <summary>
    ''' Passed to gmsh as -order; order 2 yields the 6-node triangles and 10-node tetrahedra that
    ''' ReadMesh reads as element types 9 and 11.
    ''' </summary>
    Public meshorder As Integer = 1


    ''' <summary>
    ''' Geometry lists filled by the add methods; a returned id is used directly as an index into
    ''' them, so entries must only ever be appended.
    ''' </summary>
    Public points As List(Of MeshNode3D) = New List(Of MeshNode3D)
    Public segments As List(Of MeshSegment3D) = New List(Of MeshSegment3D)
    Public Surfaces As List(Of MeshSurface3D) = New List(Of MeshSurface3D)

    ''' <summary>
    ''' Filled by ReadMesh in file order, so a gmsh node number n is found at index n - 1.
    ''' </summary>
    Public nodes As List(Of FEnode3D) = New List(Of FEnode3D)


    Public TriangleLinearElements As List(Of FElinearTriangle3D) = New List(Of FElinearTriangle3D)
    Public TetraLinearElements As List(Of FElinearTetrahedral3D) = New List(Of FElinearTetrahedral3D)

    Public TriangleQuadElements As List(Of FEquadTriangle3D) = New List(Of FEquadTriangle3D)
    Public TetraQuadElements As List(Of FEquadTetrahedral3D) = New List(Of FEquadTetrahedral3D)

    Public meshEdgeFields As List(Of MeshFieldedge3D) = New List(Of MeshFieldedge3D)
    Public meshFvalFields As List(Of MeshFieldFval) = New List(Of MeshFieldFval)
    Public meshBoxFields As List(Of MeshFieldBox3D) = New List(Of MeshFieldBox3D)

    ''' <summary>
    ''' Box corners; outMesh writes Box(1) with origin (xi, yi, zi) and extents xf - xi, yf - yi, zf
    ''' - zi.
    ''' </summary>
    Public xi, yi, zi, xf, yf, zf As Double
    ''' <summary>
    ''' Uniform target element size, written as a constant MathEval background field when no edge or
    ''' box fields are used.
    ''' </summary>
    Public lsoil As Double


    Sub New()

    End Sub

    ''' <summary>
    ''' Stores the box bounds and takes the element size as given, without the clamping done by the
    ''' project-based constructor.
    ''' </summary>
    Friend Sub New(ByRef xi As Double, yi As Double, zi As Double, xf As Double, yf As Double, zf As Double, ByRef meshSoil As Double)
        Me.xi = xi
        Me.yi = yi
        Me.zi = zi
        Me.xf = xf
        Me.yf = yf
        Me.zf = zf
        lsoil = meshSoil
    End Sub
    Friend Sub New(ByRef xi As Double, yi As Double, zi As Double, xf As Double, yf As Double, zf As Double, ByVal project As Project3D_Deep)
        Me.xi = xi
        Me.yi = yi
        Me.zi = zi
        Me.xf = xf
        Me.yf = yf
        Me.zf = zf


        ' Uses the user's size if one is set; otherwise half the box diagonal divided by the
        ' refinement factor. Example: box 10 x 20 x 20 has diagonal 30, and refinement 3 gives 30
        ' / 2 / 3 = 5.
        If project.FEM3D_modelproperties.FE_UserdefinedMesh3D = True Then
            lsoil = project.FEM3D_modelproperties.FE_soilmesh3D
        Else
            lsoil = Math.Sqrt((xi - xf) ^ 2 + (zi - zf) ^ 2 + (yi - yf) ^ 2) / 2 / project.FEM3D_modelproperties.Soilrefinement
        End If


        ' Caps the size at half the shortest box side: with refinement 1 the 15 from the box above
        ' drops to 5, half of the 10 width in x.
        lsoil = Math.Min(lsoil, Math.Abs(zi - zf) / 2)
        lsoil = Math.Min(lsoil, Math.Abs(xi - xf) / 2)
        lsoil = Math.Min(lsoil, Math.Abs(yi - yf) / 2)


        If SuperCoarseMesh = True Then lsoil = 10000
        ' A box with a zero-length side makes lsoil 0, which is replaced by 10000 so the size
        ' field is never zero.
        If lsoil = 0 Then lsoil = 10000

    End Sub
    ''' <summary>
    ''' Linear search over all points, so adding n points costs on the order of n squared
    ''' comparisons. A new point gets id = points.Count, which keeps id equal to its list position.
    ''' </summary>
    Public Function addgetPoint(x As Double, y As Double, z As Double) As Integer
        'verifica se p'ponto fornecido j' e existente, se for, retorna a id, do contrario registra ponto e retorna id
        Dim i As Integer

        For i = 0 To points.Count - 1
            ' Compares x, y and z after rounding to tolLength decimals; the first stored point
            ' that matches on all three wins.
            If Math.Round(x, tolLength) = Math.Round(points(i).x, tolLength) Then
                If Math.Round(y, tolLength) = Math.Round(points(i).y, tolLength) Then
                    If Math.Round(z, tolLength) = Math.Round(points(i).z, tolLength) Then
                        addgetPoint = points(i).id
                        Exit Function
                    End If
                End If
            End If
        Next

        points.Add(New MeshNode3D(points.Count, x, y, z))

        addgetPoint = points(points.Count - 1).id
    End Function

    ''' <summary>
    ''' Same matching as addgetPoint, but a newly created point is flagged addInVolume so outMesh
    ''' fragments the volume with it. A point that already exists at that spot is returned without
    ''' setting the flag.
    ''' </summary>
    Public Function addgetPointInVolume(x As Double, y As Double, z As Double) As Integer
        'verifica se p'ponto fornecido j' e existente, se for, retorna a id, do contrario registra ponto e retorna id
        Dim i As Integer

        For i = 0 To points.Count - 1
            If Math.Round(x, tolLength) = Math.Round(points(i).x, tolLength) Then
                If Math.Round(y, tolLength) = Math.Round(points(i).y, tolLength) Then
                    If Math.Round(z, tolLength) = Math.Round(points(i).z, tolLength) Then
                        addgetPointInVolume = points(i).id
                        Exit Function
                    End If
                End If
            End If
        Next

        points.Add(New MeshNode3D(points.Count, x, y, z))
        points(points.Count - 1).addInVolume = True

        addgetPointInVolume = points(points.Count - 1).id
    End Function
    ''' <summary>
    ''' Returns the id of a straight segment joining the same two nodes in either order, or appends
    ''' a new one. dir comes back as 1 when the stored segment runs n1 to n2 and -1 when it runs n2
    ''' to n1; outSurfaces multiplies it into the loop entry, so segment 3 stored as A to B and
    ''' requested as B to A is written as -4.
    ''' </summary>
    Public Function addgetsegment(ByRef n1 As MeshNode3D, ByRef n2 As MeshNode3D, ByRef dir As Integer) As Integer
        'verifica se segmento fornecido já é existente, se for, retorna IDSEGMENT, se não, registra o mesmo e retorna ID
        Dim i As Integer

        For i = 0 To segments.Count - 1
            ' Only straight segments (type 0) are matched, so an arc between the same nodes is
            ' never returned here.
            If segments(i).type = 0 Then
                If segments(i).n1.id = n1.id Then
                    If segments(i).n2.id = n2.id Then
                        dir = 1
                        Return segments(i).id
                    End If
                End If
                If segments(i).n1.id = n2.id Then
                    If segments(i).n2.id = n1.id Then
                        dir = -1
                        Return segments(i).id
                    End If
                End If

            End If

        Next

        segments.Add(New MeshSegment3D(segments.Count, n1, n2))
        dir = 1
        Return segments(segments.Count - 1).id

    End Function

    ''' <summary>
    ''' Arc counterpart of addgetsegment: a stored type-1 segment matches only if it has the same
    ''' third node n3 and the same end nodes in either order. The new segment's n3 is written as the
    ''' middle point of a gmsh Circle.
    ''' </summary>
    Public Function addgetarcsegment(ByRef n1 As MeshNode3D, ByRef n2 As MeshNode3D, ByRef n3 As MeshNode3D, ByRef dir As Integer) As Integer
        'verifica se segmento fornecido já é existente, se for, retorna IDSEGMENT, se não, registra o mesmo e retorna ID
        Dim i As Integer

        For i = 0 To segments.Count - 1
            If segments(i).type = 1 Then
                If segments(i).n3.id = n3.id Then

                    If segments(i).n1.id = n1.id Then
                        If segments(i).n2.id = n2.id Then
                            dir = 1
                            Return segments(i).id
                        End If
                    End If

                    If segments(i).n1.id = n2.id Then
                        If segments(i).n2.id = n1.id Then
                            dir = -1
                            Return segments(i).id
                        End If
                    End If
                End If
            End If

        Next

        segments.Add(New MeshSegment3D(segments.Count, n1, n2, n3))
        dir = 1
        Return segments(segments.Count - 1).id

    End Function

    ''' <summary>
    ''' Forwards the four corners of the quad in p1, p2, p3, p4 order.
    ''' </summary>
    Public Sub addplanarsurface(ByRef surfquad As surfaceQuad)
        addplanarsurface(surfquad.p1.x, surfquad.p1.y, surfquad.p1.z, _
                         surfquad.p2.x, surfquad.p2.y, surfquad.p2.z, _
                         surfquad.p3.x, surfquad.p3.y, surfquad.p3.z, _
                         surfquad.p4.x, surfquad.p4.y, surfquad.p4.z)
    End Sub

    ''' <summary>
    ''' Corners must be given in loop order: the edges are 1-2, 2-3, 3-4 and 4-1, and listing them
    ''' crosswise would give a self-crossing loop. Shared corners and edges merge with earlier
    ''' shapes through addgetPoint and addgetsegment.
    ''' </summary>
    Public Sub addplanarsurface(ByRef x1 As Double, ByRef y1 As Double, ByRef z1 As Double, _
                                ByRef x2 As Double, ByRef y2 As Double, ByRef z2 As Double, _
                                ByRef x3 As Double, ByRef y3 As Double, ByRef z3 As Double, _
                                ByRef x4 As Double, ByRef y4 As Double, ByRef z4 As Double)
        Dim idp1, idp2, idp3, idp4 As Integer

        Dim dr1, dr2, dr3, dr4 As Integer

        idp1 = addgetPoint(x1, y1, z1)
        idp2 = addgetPoint(x2, y2, z2)
        idp3 = addgetPoint(x3, y3, z3)
        idp4 = addgetPoint(x4, y4, z4)

        Dim idseg1 = addgetsegment(points(idp1), points(idp2), dr1)
        Dim idseg2 = addgetsegment(points(idp2), points(idp3), dr2)
        Dim idseg3 = addgetsegment(points(idp3), points(idp4), dr3)
        Dim idseg4 = addgetsegment(points(idp4), points(idp1), dr4)

        ' Type 0 makes outSurfaces write a Line Loop and Plane Surface. The dir list must stay
        ' parallel to the segment list, one sign per edge.
        Surfaces.Add(New MeshSurface3D(Surfaces.Count, New List(Of MeshSegment3D)({segments(idseg1), segments(idseg2), segments(idseg3), segments(idseg4)}), 0))
        Surfaces(Surfaces.Count - 1).dir = New List(Of Integer)({dr1, dr2, dr3, dr4})

    End Sub

    ''' <summary>
    ''' Closed polygon from parallel coordinate arrays: edge k joins vertex k to k + 1, and a final
    ''' edge joins the last vertex back to the first. y and z must have at least as many entries as
    ''' x.
    ''' </summary>
    Public Sub addplanarSurfaceMultiPoints(ByRef x() As Double, ByRef y() As Double, ByRef z() As Double)
        Dim idPoints(x.GetUpperBound(0)) As Integer

        For id = 0 To x.GetUpperBound(0)
            idPoints(id) = addgetPoint(x(id), y(id), z(id))
        Next


        Dim idSegments(x.GetUpperBound(0)) As Integer
        Dim dirSegments(x.GetUpperBound(0)) As Integer

        For id = 0 To x.GetUpperBound(0) - 1
            idSegments(id) = addgetsegment(points(idPoints(id)), points(idPoints(id + 1)), dirSegments(id))
        Next

        ' Closing edge from the last vertex back to the first.
        idSegments(x.GetUpperBound(0)) = addgetsegment(points(idPoints(x.GetUpperBound(0))), points(idPoints(0)), dirSegments(x.GetUpperBound(0)))


        Dim listsegments As List(Of MeshSegment3D) = New List(Of MeshSegment3D)
        Dim listyDirs As List(Of Integer) = New List(Of Integer)
        For id = 0 To x.GetUpperBound(0)
            listsegments.Add(segments(idSegments(id)))
            listyDirs.Add(dirSegments(id))
        Next
        Surfaces.Add(New MeshSurface3D(Surfaces.Count, listsegments, 0))
        Surfaces(Surfaces.Count - 1).dir = listyDirs
    End Sub

    ''' <summary>
    ''' List-based twin of the array overload with the same loop rules. An empty list fails with an
    ''' index error on the closing segment.
    ''' </summary>
    Friend Sub addplanarSurfaceMultiPoints(ByRef L As List(Of Node3D))
        Dim idPoints(L.Count - 1) As Integer

        For id = 0 To L.Count - 1
            idPoints(id) = addgetPoint(L(id).X, L(id).Y, L(id).Z)
        Next


        Dim idSegments(L.Count - 1) As Integer
        Dim dirSegments(L.Count - 1) As Integer

        For id = 0 To L.Count - 2
            idSegments(id) = addgetsegment(points(idPoints(id)), points(idPoints(id + 1)), dirSegments(id))
        Next

        idSegments(L.Count - 1) = addgetsegment(points(idPoints(L.Count - 1)), points(idPoints(0)), dirSegments(L.Count - 1))


        Dim listsegments As List(Of MeshSegment3D) = New List(Of MeshSegment3D)
        Dim listyDirs As List(Of Integer) = New List(Of Integer)
        For id = 0 To L.Count - 1

            listsegments.Add(segments(idSegments(id)))
            listyDirs.Add(dirSegments(id))
        Next
        Surfaces.Add(New MeshSurface3D(Surfaces.Count, listsegments, 0))
        Surfaces(Surfaces.Count - 1).dir = listyDirs
    End Sub
    Friend Sub AddPlanarSurfaceWithIntermediateBoxPoints(ByRef xmin As Double, ByRef xmax As Double, ByRef ymin As Double, ByRef ymax As Double, ByRef DX1 As Double, ByRef zREF As Double, Optional AddIntermediatePts As Boolean = True)
        Dim L As List(Of Node3D) = New List(Of Node3D)
        Dim np As Integer
        np = (ymax - ymin) / DX1
        L.Add(New Node3D With {.X = xmin, .y = ymin, .z = zREF})


        If AddIntermediatePts = True Then

            ' The count of spans on a side is length / DX1 converted to Integer, which rounds.
            ' Example: length 10 and DX1 3 give 3 spans, so x = 3.33333 and 6.66667 are inserted;
            ' a side shorter than 1.5 * DX1 gets no inner points.
            np = (xmax - xmin) / DX1


            For id = 1 To np - 1
                ' Inner coordinates are rounded to 5 decimals, well under the 4-decimal merge
                ' tolerance, so a neighbouring face that uses the same spacing on a shared side
                ' reuses the same points.
                L.Add(New Node3D With {.y = ymin, .X = xmin + Math.Round(id * (xmax - xmin) / np, 5), .z = zREF}) '1
            Next
            np = (ymax - ymin) / DX1
        End If

        L.Add(New Node3D With {.X = xmax, .y = ymin, .z = zREF})

        If AddIntermediatePts = True Then
            For id = 1 To np - 1
                L.Add(New Node3D With {.X = xmax, .y = ymin + Math.Round(id * (ymax - ymin) / np, 5), .z = zREF}) '1
            Next
        End If

        L.Add(New Node3D With {.X = xmax, .y = ymax, .z = zREF})
        If AddIntermediatePts = True Then
            np = (xmax - xmin) / DX1
            ' The top and left sides count down so the points stay in loop order along the walk.
            For id = np - 1 To 1 Step -1
                L.Add(New Node3D With {.y = ymax, .X = xmin + Math.Round(id * (xmax - xmin) / np, 5), .z = zREF}) '1
            Next
        End If
        L.Add(New Node3D With {.X = xmin, .y = ymax, .z = zREF})

        If AddIntermediatePts = True Then
            np = (ymax - ymin) / DX1
            For id = np - 1 To 1 Step -1
                L.Add(New Node3D With {.X = xmin, .y = ymin + Math.Round(id * (ymax - ymin) / np, 5), .z = zREF}) '1
            Next
        End If

        ' Copies the walk into arrays for the array overload, which adds the points, segments and
        ' surface.
        Dim nnpp As Integer = L.Count - 1
        Dim xvb(nnpp) As Double
        Dim yvb(nnpp) As Double
        Dim zvb(nnpp) As Double

        For y = 0 To nnpp
            xvb(y) = L(y).X
            yvb(y) = L(y).y
            zvb(y) = L(y).z
        Next
        addplanarSurfaceMultiPoints(xvb, yvb, zvb)
    End Sub

    ''' <summary>
    ''' Endpoints are ordinary points. The segment is flagged addInVolume and written as a Line;
    ''' unless LimitToSurfaceOnVolumes is set, it is cut into the volume by the fragment of all
    ''' volumes with all curves.
    ''' </summary>
    Public Sub addLineInVolume(x1 As Double, y1 As Double, z1 As Double, _
                              x2 As Double, y2 As Double, z2 As Double)
        Dim idp1, idp2 As Integer

        Dim dr1 As Integer


        idp1 = addgetPoint(x1, y1, z1)
        idp2 = addgetPoint(x2, y2, z2)

        Dim idseg1 = addgetsegment(points(idp1), points(idp2), dr1)

        segments(idseg1).addInVolume = True

    End Sub
    ''' <summary>
    ''' Regular N-gon of circumradius R around the origin, with vertex i at angle i * 2pi / N, so
    ''' the last vertex sits on +x. Example: N = 4, R = 1 gives (0,1), (-1,0), (0,-1), (1,0). It is
    ''' then placed at both end centres by addExtrudedPolygon.
    ''' </summary>
    Public Sub addExtrudedNgon(N As Double, R As Double, _
                               x1 As Double, y1 As Double, z1 As Double, _
                               x2 As Double, y2 As Double, z2 As Double)
        Dim xpolygon(N - 1) As Double
        Dim ypolygon(N - 1) As Double
        For i As Integer = 1 To N
            xpolygon(i - 1) = R * Math.Cos(i / N * 2 * Math.PI)
            ypolygon(i - 1) = R * Math.Sin(i / N * 2 * Math.PI)
        Next
        addExtrudedPolygon(xpolygon, ypolygon, x1, y1, z1, x2, y2, z2)
    End Sub
    ''' <summary>
    ''' Prism between two arbitrary closed polygons: bottom face, top face, then one four-edge side
    ''' face per edge, so n vertices append n + 2 surfaces. Vertex k of the bottom is joined to
    ''' vertex k of the top, so both arrays must have the same length and matching order.
    ''' </summary>
    Public Sub addExtrudedPolygonArb(Xi() As Double, Yi() As Double, ByRef Zi() As Double, _
                               Xf() As Double, Yf() As Double, ByRef Zf() As Double)


        'Initial Face
        Dim idPoint(Xi.GetUpperBound(0)) As Integer
        For idp = 0 To Xi.GetUpperBound(0)
            idPoint(idp) = addgetPoint(Xi(idp), Yi(idp), Zi(idp))
        Next

        Dim idSegment(Xi.GetUpperBound(0)) As Integer
        Dim dirSegment(Xi.GetUpperBound(0)) As Integer
        For idp = 0 To Xi.GetUpperBound(0) - 1
            idSegment(idp) = addgetsegment(points(idPoint(idp)), points(idPoint(idp + 1)), dirSegment(idp))
        Next
        idSegment(Xi.GetUpperBound(0)) = addgetsegment(points(idPoint(Xi.GetUpperBound(0))), points(idPoint(0)), dirSegment(Xi.GetUpperBound(0)))

        Dim listsegments1 As List(Of MeshSegment3D) = New List(Of MeshSegment3D)
        Dim listyDirs1 As List(Of Integer) = New List(Of Integer)
        For idp = 0 To Xi.GetUpperBound(0)
            listsegments1.Add(segments(idSegment(idp)))
            listyDirs1.Add(dirSegment(idp))
        Next
        Surfaces.Add(New MeshSurface3D(Surfaces.Count, listsegments1, 0))
        Surfaces(Surfaces.Count - 1).dir = listyDirs1

        'Final Face
        Dim idPoint2(Xf.GetUpperBound(0)) As Integer
        For idp = 0 To Xf.GetUpperBound(0)
            idPoint2(idp) = addgetPoint(Xf(idp), Yf(idp), Zf(idp))
        Next

        Dim idSegment2(Xf.GetUpperBound(0)) As Integer
        Dim dirSegment2(Xf.GetUpperBound(0)) As Integer
        For idp = 0 To Xf.GetUpperBound(0) - 1
            idSegment2(idp) = addgetsegment(points(idPoint2(idp)), points(idPoint2(idp + 1)), dirSegment2(idp))
        Next
        idSegment2(Xf.GetUpperBound(0)) = addgetsegment(points(idPoint2(Xf.GetUpperBound(0))), points(idPoint2(0)), dirSegment2(Xf.GetUpperBound(0)))

        Dim listsegments2 As List(Of MeshSegment3D) = New List(Of MeshSegment3D)
        Dim listyDirs2 As List(Of Integer) = New List(Of Integer)
        For idp = 0 To Xf.GetUpperBound(0)
            listsegments2.Add(segments(idSegment2(idp)))
            listyDirs2.Add(dirSegment2(idp))
        Next
        Surfaces.Add(New MeshSurface3D(Surfaces.Count, listsegments2, 0))
        Surfaces(Surfaces.Count - 1).dir = listyDirs2


        Dim idSegmentv(Xf.GetUpperBound(0)) As Integer
        Dim dirSegmentv(Xf.GetUpperBound(0)) As Integer

        ' Side edge k joins bottom vertex k to top vertex k.
        For idp = 0 To Xf.GetUpperBound(0) 'vertical Surf
            idSegmentv(idp) = addgetsegment(points(idPoint(idp)), points(idPoint2(idp)), dirSegmentv(idp))
        Next

        ' Side face k runs bottom edge k forward, up side edge k + 1, then along top edge k and
        ' down side edge k in reverse, which is why those two signs are negated to close the loop.
        For idp = 0 To Xf.GetUpperBound(0) - 1
            Surfaces.Add(New MeshSurface3D(Surfaces.Count, New List(Of MeshSegment3D)({segments(idSegment(idp)), segments(idSegmentv(idp + 1)), segments(idSegment2(idp)), segments(idSegmentv(idp))}), 0))
            Surfaces(Surfaces.Count - 1).dir = New List(Of Integer)({dirSegment(idp), dirSegmentv(idp + 1), -dirSegment2(idp), -dirSegmentv(idp)})
        Next
        ' Last side face uses the closing edges of both polygons (last vertex to first) with side
        ' edges 0 and last, with the same sign pattern.
        Surfaces.Add(New MeshSurface3D(Surfaces.Count, New List(Of MeshSegment3D)({segments(idSegment(idSegment.GetUpperBound(0))), segments(idSegmentv(0)), segments(idSegment2(idSegment2.GetUpperBound(0))), segments(idSegmentv(idSegmentv.GetUpperBound(0)))}), 0))
        Surfaces(Surfaces.Count - 1).dir = New List(Of Integer)({dirSegment(idSegment.GetUpperBound(0)), dirSegmentv(0), -dirSegment2(idSegment.GetUpperBound(0)), -dirSegmentv(idSegmentv.GetUpperBound(0))})
    End Sub
    ''' <summary>
    ''' Same prism construction as addExtrudedPolygonArb, with the polygon offsets added to (x1, y1)
    ''' at height z1 for the bottom and to (x2, y2) at height z2 for the top, so both faces are
    ''' horizontal.
    ''' </summary>
    Public Sub addExtrudedPolygon(Xpol() As Double, Ypol() As Double, _
                               x1 As Double, y1 As Double, z1 As Double, _
                               x2 As Double, y2 As Double, z2 As Double)


        'Initial Face
        Dim idPoint(Xpol.GetUpperBound(0)) As Integer
        For idp = 0 To Xpol.GetUpperBound(0)
            idPoint(idp) = addgetPoint(x1 + Xpol(idp), y1 + Ypol(idp), z1)
        Next

        Dim idSegment(Xpol.GetUpperBound(0)) As Integer
        Dim dirSegment(Xpol.GetUpperBound(0)) As Integer
        For idp = 0 To Xpol.GetUpperBound(0) - 1
            idSegment(idp) = addgetsegment(points(idPoint(idp)), points(idPoint(idp + 1)), dirSegment(idp))
        Next
        idSegment(Xpol.GetUpperBound(0)) = addgetsegment(points(idPoint(Xpol.GetUpperBound(0))), points(idPoint(0)), dirSegment(Xpol.GetUpperBound(0)))

        Dim listsegments1 As List(Of MeshSegment3D) = New List(Of MeshSegment3D)
        Dim listyDirs1 As List(Of Integer) = New List(Of Integer)
        For idp = 0 To Xpol.GetUpperBound(0)
            listsegments1.Add(segments(idSegment(idp)))
            listyDirs1.Add(dirSegment(idp))
        Next
        Surfaces.Add(New MeshSurface3D(Surfaces.Count, listsegments1, 0))
        Surfaces(Surfaces.Count - 1).dir = listyDirs1

        'Final Face
        Dim idPoint2(Xpol.GetUpperBound(0)) As Integer
        For idp = 0 To Xpol.GetUpperBound(0)
            idPoint2(idp) = addgetPoint(x2 + Xpol(idp), y2 + Ypol(idp), z2)
        Next

        Dim idSegment2(Xpol.GetUpperBound(0)) As Integer
        Dim dirSegment2(Xpol.GetUpperBound(0)) As Integer
        For idp = 0 To Xpol.GetUpperBound(0) - 1
            idSegment2(idp) = addgetsegment(points(idPoint2(idp)), points(idPoint2(idp + 1)), dirSegment2(idp))
        Next
        idSegment2(Xpol.GetUpperBound(0)) = addgetsegment(points(idPoint2(Xpol.GetUpperBound(0))), points(idPoint2(0)), dirSegment2(Xpol.GetUpperBound(0)))

        Dim listsegments2 As List(Of MeshSegment3D) = New List(Of MeshSegment3D)
        Dim listyDirs2 As List(Of Integer) = New List(Of Integer)
        For idp = 0 To Xpol.GetUpperBound(0)
            listsegments2.Add(segments(idSegment2(idp)))
            listyDirs2.Add(dirSegment2(idp))
        Next
        Surfaces.Add(New MeshSurface3D(Surfaces.Count, listsegments2, 0))
        Surfaces(Surfaces.Count - 1).dir = listyDirs2

        'sides

        Dim idSegmentv(Xpol.GetUpperBound(0)) As Integer
        Dim dirSegmentv(Xpol.GetUpperBound(0)) As Integer

        For idp = 0 To Xpol.GetUpperBound(0) 'vertical Surf
            idSegmentv(idp) = addgetsegment(points(idPoint(idp)), points(idPoint2(idp)), dirSegmentv(idp))
        Next


        For idp = 0 To Xpol.GetUpperBound(0) - 1
            Surfaces.Add(New MeshSurface3D(Surfaces.Count, New List(Of MeshSegment3D)({segments(idSegment(idp)), segments(idSegmentv(idp + 1)), segments(idSegment2(idp)), segments(idSegmentv(idp))}), 0))
            Surfaces(Surfaces.Count - 1).dir = New List(Of Integer)({dirSegment(idp), dirSegmentv(idp + 1), -dirSegment2(idp), -dirSegmentv(idp)})
        Next
        Surfaces.Add(New MeshSurface3D(Surfaces.Count, New List(Of MeshSegment3D)({segments(idSegment(idSegment.GetUpperBound(0))), segments(idSegmentv(0)), segments(idSegment2(idSegment2.GetUpperBound(0))), segments(idSegmentv(idSegmentv.GetUpperBound(0)))}), 0))
        Surfaces(Surfaces.Count - 1).dir = New List(Of Integer)({dirSegment(idSegment.GetUpperBound(0)), dirSegmentv(0), -dirSegment2(idSegment.GetUpperBound(0)), -dirSegmentv(idSegmentv.GetUpperBound(0))})
    End Sub

    ''' <summary>
    ''' Adds only the two end discs, each a loop of four quarter-circle arcs around a centre point;
    ''' no lateral surface is created. The arc points lie R / 2 from the axis, so the disc radius is
    ''' R / 2.
    ''' </summary>
    Public Sub addCylinder(R As Double, _
                            x1 As Double, y1 As Double, z1 As Double, _
                            x2 As Double, y2 As Double, z2 As Double)
        Dim np As Integer = (points.Count - 1)

        Dim idp1 As Integer = addgetPoint(x1 + R / 2, y1, z1)
        Dim idp2 As Integer = addgetPoint(x1, y1 + R / 2, z1)
        Dim idp3 As Integer = addgetPoint(x1 - R / 2, y1, z1)
        Dim idp4 As Integer = addgetPoint(x1, y1 - R / 2, z1)
        Dim idp5 As Integer = addgetPoint(x1, y1, z1)

        Dim dr1, dr2, dr3, dr4 As Integer

        ' Each arc uses the centre point idp5 as its third node, so all four are type-1 segments
        ' written as gmsh Circles through that centre.
        Dim idseg1 As Integer = addgetarcsegment(points(idp1), points(idp2), points(idp5), dr1)
        Dim idseg2 As Integer = addgetarcsegment(points(idp2), points(idp3), points(idp5), dr2)
        Dim idseg3 As Integer = addgetarcsegment(points(idp3), points(idp4), points(idp5), dr3)
        Dim idseg4 As Integer = addgetarcsegment(points(idp4), points(idp1), points(idp5), dr4)

        Surfaces.Add(New MeshSurface3D(Surfaces.Count, New List(Of MeshSegment3D)({segments(idseg1), segments(idseg2), segments(idseg3), segments(idseg4)}), 0))
        Surfaces(Surfaces.Count - 1).dir = New List(Of Integer)({dr1, dr2, dr3, dr4})


        idp1 = addgetPoint(x2 + R / 2, y2, z2)
        idp2 = addgetPoint(x2, y2 + R / 2, z2)
        idp3 = addgetPoint(x2 - R / 2, y2, z2)
        idp4 = addgetPoint(x2, y2 - R / 2, z2)
        idp5 = addgetPoint(x2, y2, z2)

        idseg1 = addgetarcsegment(points(idp1), points(idp2), points(idp5), dr1)
        idseg2 = addgetarcsegment(points(idp2), points(idp3), points(idp5), dr2)
        idseg3 = addgetarcsegment(points(idp3), points(idp4), points(idp5), dr3)
        idseg4 = addgetarcsegment(points(idp4), points(idp1), points(idp5), dr4)

        Surfaces.Add(New MeshSurface3D(Surfaces.Count, New List(Of MeshSegment3D)({segments(idseg1), segments(idseg2), segments(idseg3), segments(idseg4)}), 0))
        Surfaces(Surfaces.Count - 1).dir = New List(Of Integer)({dr1, dr2, dr3, dr4})

    End Sub

    ''' <summary>
    ''' Writes the full 3D script: geometry, the optional box, boolean fragments that cut everything
    ''' into the volume, then the size field. Numbers use the invariant culture so decimals always
    ''' use a point, whatever the system locale.
    ''' </summary>
    Public Sub outMesh(ByRef url As String)

        Dim inv As IFormatProvider = System.Globalization.CultureInfo.InvariantCulture
        Using outputfile As New IO.StreamWriter(url)

            outputfile.WriteLine("SetFactory(""OpenCASCADE"");") 'the use of OpenCascade shouldn't be necessary but we want to avoid bug with sectional 1D elements that use to be removed by gmsh during mesh generation

            ' Points must come first, then curves, then surfaces, because each gmsh entity refers
            ' to tags defined before it.
            outPoints(outputfile)
            outSegments(outputfile)
            outSurfaces(outputfile)
            If IgnoreBox = False Then
                outputfile.WriteLine("//Create box volume:")
                outputfile.WriteLine("Box(1) = {" & xi.ToString(inv) & ", " & yi.ToString(inv) & ", " & zi.ToString(inv) & ", " & (xf - xi).ToString(inv) & ", " & (yf - yi).ToString(inv) & ", " & (zf - zi).ToString(inv) & "};")
            End If

            outputfile.WriteLine("//combine")

            Dim [cstr] As String = "1"
            For i = 1 To Surfaces.Count - 1
                [cstr] &= "," & i + 1
            Next

            'registra a lista de linhas para criar volume
            Dim curveList As List(Of Integer) = New List(Of Integer)
            For i = 0 To segments.Count - 1
                If segments(i).addInVolume = True Then curveList.Add(i + 1)
            Next

            If curveList.Count > 0 Then
                [cstr] = curveList(0)
                For i = 1 To curveList.Count - 1
                    [cstr] &= "," & curveList(i)
                Next
            End If

            'registra a lista de points para criar volume
            Dim ptList As List(Of Integer) = New List(Of Integer)
            ' Points created with addgetPointInVolume are collected as 1-based tags and fragmented
            ' into the volumes so the mesh gets nodes there.
            For i = 0 To points.Count - 1
                If points(i).addInVolume = True Then
                    ptList.Add(i + 1)
                End If
            Next

            If ptList.Count > 0 Then
                Dim astr As String = ptList(0)
                For i = 1 To ptList.Count - 1
                    astr &= "," & ptList(i)
                Next
                outputfile.WriteLine("v() = BooleanFragments { Volume{:}; Delete; }{ Point{" & astr & "}; Delete; };")

            End If
            outputfile.WriteLine(" eps = 0.001;")
            If AllPointsInSurfaces = True Then outputfile.WriteLine("s() = BooleanFragments {" & "Surface{:}; Delete; }{ Point{:}; Delete; };")

            If LimitToSurfaceOnVolumes = False Then
                outputfile.WriteLine("s() = BooleanFragments {" & "Surface{:}; Delete; }{ Point{:}; Delete; };")
                outputfile.WriteLine("s() = BooleanFragments {" & "Surface{:}; Delete; }{ Curve{:}; Delete; };")
                outputfile.WriteLine("v() = BooleanFragments {" & "Volume{:}; Delete; }{ Curve{:}; Delete; };")
            End If
            ' Always written last, cutting the volumes by all surfaces so the added faces become
            ' internal boundaries of the meshed volume.
            outputfile.WriteLine("v() = BooleanFragments {" & "Volume{:}; Delete; }{ Surface{:}; Delete; };")


            If SuperCoarseMesh = True Then lsoil = 10000
            ' Edge and box fields are combined only when the coarse mode is off; otherwise a
            ' single constant field of lsoil is used.
            If (meshEdgeFields.Count > 0 Or meshBoxFields.Count > 0) And SuperCoarseMesh = False Then
                Dim strfExport As String = ""
                For i = 0 To meshEdgeFields.Count - 1
                    meshEdgeFields(i).recordFieldOpenCascade(outputfile)
                    If strfExport = "" Then
                        ' Edge field i is exported as field id 2i + 2, which assumes
                        ' recordFieldOpenCascade writes it with ids 2i + 1 and 2i + 2.
                        strfExport = 2 * i + 2
                    Else
                        strfExport &= "," & 2 * i + 2
                    End If

                Next
                For i = 0 To meshBoxFields.Count - 1
                    ' Box field ids follow the edge fields as 2E + i + 1 for E edge fields.
                    ' Example: E = 2 and one box give exports 2, 4, 5 and the Min field 6; E = 0
                    ' and two boxes give 1, 2 and the Min field 3.
                    Dim exportfid = 2 * (meshEdgeFields.Count - 1) + 2 + i + 1
                    meshBoxFields(i).recordField(exportfid, outputfile)
                    If strfExport = "" Then
                        strfExport = exportfid
                    Else
                        strfExport &= "," & exportfid
                    End If

                Next
                ' The Min field takes the smallest size from all exported fields and becomes the
                ' background field. The three options after it stop sizes coming from boundaries,
                ' points and curvature, so only the fields control element size.
                outputfile.WriteLine("Field[" & 2 * (meshEdgeFields.Count) + meshBoxFields.Count + 1 & "] = Min;")
                outputfile.WriteLine("Field[" & 2 * (meshEdgeFields.Count) + meshBoxFields.Count + 1 & "].FieldsList = {" & strfExport & "};")
                outputfile.WriteLine("Background Field = " & 2 * (meshEdgeFields.Count) + meshBoxFields.Count + 1 & ";")
                outputfile.WriteLine("Mesh.CharacteristicLengthExtendFromBoundary = 0;")
                outputfile.WriteLine("Mesh.CharacteristicLengthFromPoints = 0;")
                outputfile.WriteLine("Mesh.CharacteristicLengthFromCurvature = 0;")
                ' ReadMesh parses the 2.2 layout, so this format line is needed for the result to
                ' load.
                outputfile.WriteLine("Mesh.MshFileVersion = 2.2;")
            Else
                outputfile.WriteLine(" Field[1] = MathEval;")
                outputfile.WriteLine("Field[1].F =""" & lsoil.ToString(inv) & """;")
                outputfile.WriteLine("Background Field = " & 1 & ";")
                outputfile.WriteLine("Mesh.CharacteristicLengthExtendFromBoundary = 0;")
                outputfile.WriteLine("Mesh.CharacteristicLengthFromPoints = 0;")
                outputfile.WriteLine("Mesh.CharacteristicLengthFromCurvature = 0;")
                outputfile.WriteLine("Mesh.MshFileVersion = 2.2;")
            End If
            If useDelaunay = True Then
                outputfile.WriteLine("Mesh.Algorithm=5;")
            End If

        End Using
    End Sub
    ''' <summary>
    ''' Writes only the geometry and the global mesh options, with no box, fragments or size field;
    ''' it pairs with rungmsh2D. Numbers go through outPoints, which uses the invariant culture.
    ''' </summary>
    Public Sub outMesh2Dsurfaces(ByRef url As String)

        Using outputfile As New IO.StreamWriter(url)

            outputfile.WriteLine("SetFactory(""OpenCASCADE"");") 'the use of OpenCascade shouldn't be necessary but we want to avoid bug with sectional 1D elements that use to be removed by gmsh during mesh generation

            outPoints(outputfile)
            outSegments(outputfile)
            outSurfaces(outputfile)
            outputfile.WriteLine("Mesh.CharacteristicLengthExtendFromBoundary = 0;")
            outputfile.WriteLine("Mesh.CharacteristicLengthFromPoints = 0;")
            outputfile.WriteLine("Mesh.CharacteristicLengthFromCurvature = 0;")
            outputfile.WriteLine("Mesh.MshFileVersion = 2.2;")


        End Using
    End Sub
    ''' <summary>
    ''' Segments not marked Active are skipped. A Circle is written as start, centre, end, which is
    ''' why n3 sits in the middle.
    ''' </summary>
    Public Sub outSegments(ByVal outputfile As IO.StreamWriter)
        For i = 0 To segments.Count - 1
            If segments(i).Active = True Then
                If segments(i).type = 0 Then
                    outputfile.WriteLine("Line(" & segments(i).id + 1 & ") = {" & segments(i).n1.id + 1 & ", " & segments(i).n2.id + 1 & "};")
                ElseIf segments(i).type = 1 Then
                    outputfile.WriteLine("Circle(" & segments(i).id + 1 & ") = {" & segments(i).n1.id + 1 & ", " & segments(i).n3.id + 1 & ", " & segments(i).n2.id + 1 & "};")
                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' The parameter has no declared type, so WriteLine is late-bound. Every point is given size 4,
    ''' which both writers make gmsh ignore by setting CharacteristicLengthFromPoints to 0.
    ''' </summary>
    Public Sub outPoints(outputfile)
        Dim inv As IFormatProvider = System.Globalization.CultureInfo.InvariantCulture
        For i = 0 To points.Count - 1

            outputfile.WriteLine("Point(" & points(i).id + 1 & ") = {" & points(i).x.ToString(inv) & ", " & points(i).y.ToString(inv) & ", " & points(i).z.ToString(inv) & ", " & 4 & "};")
        Next

    End Sub

    ''' <summary>
    ''' Loop tags start after the segment count and step by 2: with 10 segments, surface 0 uses loop
    ''' 11 and surface 1 uses loop 13. Each loop entry is dir times the 1-based segment tag, so
    ''' reversed edges appear negative.
    ''' </summary>
    Public Sub outSurfaces(outputfile)
        For i = 0 To Surfaces.Count - 1
            Dim surfid As Integer = segments.Count + 2 * i + 1
            If Surfaces(i).type = 0 Then 'lineloop
                Dim str As String = "Line Loop(" & surfid & ") = {" & Surfaces(i).dir(0) * (Surfaces(i).segmentlist(0).id + 1)
                For j = 1 To Surfaces(i).segmentlist.Count - 1
                    str &= "," & Surfaces(i).dir(j) * (Surfaces(i).segmentlist(j).id + 1)
                Next
                outputfile.WriteLine(str & "};")
                outputfile.WriteLine("Plane Surface(" & Surfaces(i).id + 1 & ") = {" & surfid & "} ;")
            ElseIf Surfaces(i).type = 1 Then 'Curve loop 
                Dim str As String = "Curve Loop(" & surfid & ") = {" & Surfaces(i).dir(0) * (Surfaces(i).segmentlist(0).id + 1)
                For j = 1 To Surfaces(i).segmentlist.Count - 1
                    str &= "," & Surfaces(i).dir(j) * (Surfaces(i).segmentlist(j).id + 1)
                Next
                outputfile.WriteLine(str & "};")
                outputfile.WriteLine("Surface(" & Surfaces(i).id + 1 & ") = {" & surfid & "} ;")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs gmsh.exe from meshDir with relative file names, so MeshInput.geo must already be in
    ''' that folder and MeshOutput.msh is written there. It blocks until gmsh exits and returns its
    ''' exit code, which the caller can check before ReadMesh.
    ''' </summary>
    Public Function rungmsh3D(ByRef meshDir As String)
        Dim psi As ProcessStartInfo = New ProcessStartInfo
        psi.FileName = meshDir & "\gmsh.exe"
        psi.Arguments = "MeshInput.geo -3 -order " & meshorder & " -o MeshOutput.msh"
        ' The folder globals end in "\" (GMSH3Ddirectory); under Mono a working directory with a
        ' trailing backslash is not entered, and gmsh finds no MeshInput.geo.
        psi.WorkingDirectory = meshDir.TrimEnd("\"c)
        psi.WindowStyle = ProcessWindowStyle.Normal
        Dim p As Process = Process.Start(psi)

        p.WaitForExit()
        rungmsh3D = p.ExitCode
    End Function
    ''' <summary>
    ''' Same as rungmsh3D, but gmsh meshes only up to surfaces (-2).
    ''' </summary>
    Public Function rungmsh2D(ByRef meshDir As String)
        Dim psi As ProcessStartInfo = New ProcessStartInfo
        psi.FileName = meshDir & "\gmsh.exe"
        psi.Arguments = "MeshInput.geo -2 -order " & meshorder & " -o MeshOutput.msh"
        psi.WorkingDirectory = meshDir.TrimEnd("\"c)
        psi.WindowStyle = ProcessWindowStyle.Normal
        Dim p As Process = Process.Start(psi)

        p.WaitForExit()
        rungmsh2D = p.ExitCode
    End Function

    ''' <summary>
    ''' Reads MeshOutput.msh in the 2.2 text layout. Each call appends to nodes and the element
    ''' lists without clearing them, and element lines look up nodes by number - 1, so gmsh node
    ''' numbers must run 1..n in file order.
    ''' </summary>
    Public Sub ReadMesh(ByVal meshdir As String)
        Dim url As String
        url = meshdir & "\MeshOutput.msh"


        Dim myReader As New System.IO.StreamReader(url)

        Dim ListNodes As Boolean = True
        While Not myReader.EndOfStream
            Dim line As String = myReader.ReadLine
            Dim values() As String = line.Split({" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)

            ' Before $Elements, only four-field lines (number x y z) are taken as nodes; section
            ' markers, the format line with three fields and the count line with one field are
            ' skipped.
            If ListNodes = True And values.GetUpperBound(0) = 3 Then
                nodes.Add(New FEnode3D(values(0), values(1), values(2), values(3), 3))

            ElseIf ListNodes = False And values.GetUpperBound(0) > 1 Then 'Element

                ' Field 1 is the gmsh element type. Node numbers start at field 5, which assumes
                ' two tags per element as gmsh writes by default; types not listed, such as points
                ' and lines, are ignored.
                Select Case values(1)
                    Case 2
                        ' Linear triangle nodes are passed in order 1, 3, 2, reversing the gmsh
                        ' winding.
                        TriangleLinearElements.Add(New FElinearTriangle3D(nodes(values(5) - 1), nodes(values(7) - 1), nodes(values(6) - 1)))
                    Case 4
                        Try
                            ' Linear tetra nodes are passed in order 1, 4, 2, 3; an element that
                            ' fails to build is skipped without notice.
                            TetraLinearElements.Add(New FElinearTetrahedral3D(nodes(values(5) - 1), nodes(values(8) - 1), nodes(values(6) - 1), nodes(values(7) - 1)))

                        Catch ex As Exception

                        End Try

                    Case 9
                        Try
                            TriangleQuadElements.Add(New FEquadTriangle3D(nodes(values(5) - 1), nodes(values(6) - 1), nodes(values(7) - 1), nodes(values(8) - 1), nodes(values(9) - 1), nodes(values(10) - 1)))
                        Catch ex As Exception
                            MsgBox("Can't load quad triangle mesh" & vbNewLine & ex.Message)
                        End Try

                    Case 11
                        Try
                            ' Ten-node tetra: the last two mid-edge nodes are swapped relative to
                            ' the gmsh order; a failure shows a message and reading continues.
                            TetraQuadElements.Add(New FEquadTetrahedral3D(nodes(values(5) - 1), nodes(values(6) - 1), nodes(values(7) - 1), nodes(values(8) - 1), nodes(values(9) - 1), nodes(values(10) - 1), nodes(values(11) - 1), nodes(values(12) - 1), nodes(values(14) - 1), nodes(values(13) - 1)))
                        Catch ex As Exception
                            MsgBox("Can't load quad tetra mesh" & vbNewLine & ex.Message)
                        End Try

                    Case Else
                End Select

            End If
            ' Checked after parsing the line, so the $Elements marker itself is never read as an
            ' element and every later line is treated as element data.
            If (values(0) = "$Elements") Then ListNodes = False
        End While

        myReader.Close()
    End Sub

End Class
End Namespace
