' Defines planar and point loads for a 3D finite element model: a pressure on soil elements, a
' concentrated force, and a force-and-moment load on slab triangles. Each planar load copies its
' perimeter corners, keeps per-stage load values and active flags, builds a plane from the first
' three corners, and splits the perimeter into triangles. The element search methods use that
' plane and those triangles to collect loaded elements. The record methods then write each
' collected element's load for a stage, so the element search must run before record.
' updateGraphics fills a private list of drawing objects that the render methods draw.
Namespace DEEPEX2014
''' <summary>
''' Pressure applied to the faces of soil tetrahedra whose corner lies on a planar polygon; values
''' are indexed by stage from 0 to nSTmax.
''' </summary>
Public Class FEplaneloadSoil3D

    Public tag As String

    Public xp() As Double
    Public yp() As Double
    Public zp() As Double

    Public qx() As Double ' Pressure in the direction of the plane normal
    Public qy() As Double
    Public qz() As Double

    ''' <summary>
    ''' Set only by the pressure-field constructor; record then reads the _NC arrays instead of qx,
    ''' qy and qz.
    ''' </summary>
    Public NonConstantPressure As Boolean = False
    Public qx_NC() As FEpressureField3D
    Public qy_NC() As FEpressureField3D
    Public qz_NC() As FEpressureField3D


    Public Plane As FEplane3D


    ''' <summary>
    ''' Triangles covering the perimeter polygon; withinperimeter tests points against them.
    ''' </summary>
    Public meshTriangles As New List(Of surfaceTriangle)

    Public isActive() As Boolean


    ''' <summary>
    ''' loadElements and loadElementFaces are parallel lists: entry i pairs an element with the
    ''' corner index j (0 to 3) that matched the plane.
    ''' </summary>
    Public loadElements As New List(Of FEquadTetrahedral3D)
    Public loadElementFaces As New List(Of Integer)
    Public MeshRefinement As Double

    ''' <summary>
    ''' Order matters for renderGraphics: updateGraphics adds the arrows first, then the trapezium,
    ''' then the contour last.
    ''' </summary>
    Dim graphicObjects3D As New List(Of GraphicsObjectInt)
    ''' <summary>
    ''' The input arrays may be shorter than nSTmax + 1; the bound of isActive1 decides how far they
    ''' are read, so qx1, qy1 and qz1 need at least that many entries.
    ''' </summary>
    Sub New(ByRef tag As String, ByRef perimeter As List(Of FEnode3D), ByRef qx1() As Double, ByRef qy1() As Double, ByRef qz1() As Double, ByRef isActive1 As Boolean(), ByRef meshrefinement As Double, ByRef nSTmax As Integer)
        Me.tag = tag
        Me.MeshRefinement = meshrefinement

        Me.qz = New Double(nSTmax) {}
        Me.qx = New Double(nSTmax) {}
        Me.qy = New Double(nSTmax) {}

        Dim lastinUBbound As Integer = isActive1.GetUpperBound(0)
        Me.isActive = New Boolean(nSTmax) {}

        For i = 0 To nSTmax
            ' Clamps the read index so later stages repeat the last given value, e.g. isActive1
            ' upper bound 2 and nSTmax 5 gives stages 3, 4 and 5 the values of stage 2.
            Dim idread As Integer = Math.Min(lastinUBbound, i)
            ' The vertical pressure is stored with its sign flipped; qx and qy keep the sign
            ' given.
            qz(i) = -qz1(idread)
            qx(i) = qx1(idread)
            qy(i) = qy1(idread)
            isActive(i) = isActive1(idread)
        Next

        ReDim xp(perimeter.Count - 1)
        ReDim yp(perimeter.Count - 1)
        ReDim zp(perimeter.Count - 1)
        For i = 0 To perimeter.Count - 1
            xp(i) = perimeter(i).x
            yp(i) = perimeter(i).y
            zp(i) = perimeter(i).z
        Next

        ' Needs at least three perimeter nodes or the index into xp fails; later corners do not
        ' affect the plane.
        Me.Plane = New FEplane3D(xp(0), yp(0), zp(0), xp(1), yp(1), zp(1), xp(2), yp(2), zp(2))
        createLocTriangles()

    End Sub

    ''' <summary>
    ''' Pressure-field form: the same stage clamping as the constant form, but qx, qy and qz are
    ''' only allocated and stay all zero, so getMaxLoad and updateGraphics see zero loads; record
    ''' uses the _NC fields.
    ''' </summary>
    Sub New(ByRef tag As String, ByRef perimeter As List(Of FEnode3D), ByRef qx1() As FEpressureField3D, ByRef qy1() As FEpressureField3D, ByRef qz1() As FEpressureField3D, ByRef isActive1() As Boolean, ByRef meshrefinement As Double, ByRef nSTmax As Integer)
        Me.tag = tag
        Me.MeshRefinement = meshrefinement
        Me.NonConstantPressure = True

        Me.qz_NC = New FEpressureField3D(nSTmax) {}
        Me.qx_NC = New FEpressureField3D(nSTmax) {}
        Me.qy_NC = New FEpressureField3D(nSTmax) {}
        Me.qz = New Double(nSTmax) {}
        Me.qx = New Double(nSTmax) {}
        Me.qy = New Double(nSTmax) {}

        Dim lastinUBbound As Integer = isActive1.GetUpperBound(0)
        Me.isActive = New Boolean(nSTmax) {}

        For i = 0 To nSTmax
            Dim idread As Integer = Math.Min(lastinUBbound, i)
            qz_NC(i) = qz1(idread)
            qx_NC(i) = qx1(idread)
            qy_NC(i) = qy1(idread)
            isActive(i) = isActive1(idread)
        Next

        ReDim xp(perimeter.Count - 1)
        ReDim yp(perimeter.Count - 1)
        ReDim zp(perimeter.Count - 1)
        For i = 0 To perimeter.Count - 1
            xp(i) = perimeter(i).x
            yp(i) = perimeter(i).y
            zp(i) = perimeter(i).z
        Next

        Me.Plane = New FEplane3D(xp(0), yp(0), zp(0), xp(1), yp(1), zp(1), xp(2), yp(2), zp(2))


        createLocTriangles()

    End Sub




    ''' <summary>
    ''' Four corners are split along the diagonal 0-2 into triangles (0,1,2) and (0,2,3); three
    ''' corners give one triangle. Any other count leaves the list empty, so withinperimeter then
    ''' returns False for every point.
    ''' </summary>
    Sub createLocTriangles()
        Me.meshTriangles.Clear()

        If xp.GetUpperBound(0) = 3 Then
            'createTriangles
            Me.meshTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xp(0), yp(0), zp(0)), New surfacePoint(0, xp(1), yp(1), zp(1)), New surfacePoint(0, xp(2), yp(2), zp(2))))
            Me.meshTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xp(0), yp(0), zp(0)), New surfacePoint(0, xp(2), yp(2), zp(2)), New surfacePoint(0, xp(3), yp(3), zp(3))))
        ElseIf xp.GetUpperBound(0) = 2 Then
            'create a triangle

            Me.meshTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xp(0), yp(0), zp(0)), New surfacePoint(0, xp(1), yp(1), zp(1)), New surfacePoint(0, xp(2), yp(2), zp(2))))

        Else

        End If

    End Sub

    ''' <summary>
    ''' Adds the perimeter as a planar surface to the Gmsh model. When the soil element size lsoil
    ''' is larger than MeshRefinement, it also adds edge fields so that elements along the loaded
    ''' edges are finer. Each field is numbered Count + 1, so ids run on from those already present.
    ''' </summary>
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
        mesh3d.addplanarSurfaceMultiPoints(xp, yp, zp)

        If mesh3d.lsoil > Me.MeshRefinement Then ' mesh in the perimeter will be finer
            ' Each edge from corner i to i+1 becomes a field bounded by the min and max of the two
            ' corners, e.g. corners (0,0,0) and (10,5,0) give the box x 0..10, y 0..5, z 0..0.
            For i = 0 To xp.GetUpperBound(0) - 1

                mesh3d.meshEdgeFields.Add(New MeshFieldedge3D(mesh3d.meshEdgeFields.Count + 1,
                                                              Math.Min(xp(i), xp(i + 1)),
                                                              Math.Min(yp(i), yp(i + 1)),
                                                              Math.Min(zp(i), zp(i + 1)),
                                                              Math.Max(xp(i), xp(i + 1)),
                                                              Math.Max(yp(i), yp(i + 1)),
                                                              Math.Max(zp(i), zp(i + 1)),
                                                              MeshRefinement, mesh3d.lsoil, 2 * MeshRefinement, 2 * mesh3d.lsoil))
            Next
            ' Closing edge from the last corner back to corner 0, which the loop above does not
            ' cover.
            mesh3d.meshEdgeFields.Add(New MeshFieldedge3D(mesh3d.meshEdgeFields.Count + 1,
                                                             Math.Min(xp(xp.GetUpperBound(0)), xp(0)),
                                                             Math.Min(yp(yp.GetUpperBound(0)), yp(0)),
                                                             Math.Min(zp(zp.GetUpperBound(0)), zp(0)),
                                                             Math.Max(xp(xp.GetUpperBound(0)), xp(0)),
                                                             Math.Max(yp(yp.GetUpperBound(0)), yp(0)),
                                                             Math.Max(zp(zp.GetUpperBound(0)), zp(0)),
                                                             MeshRefinement, mesh3d.lsoil, 2 * MeshRefinement, 2 * mesh3d.lsoil))
            ' add midlines
            If xp.GetUpperBound(0) = 3 Then
                ' For a four-corner perimeter the two diagonals 0-2 and 1-3 are refined as well.
                mesh3d.meshEdgeFields.Add(New MeshFieldedge3D(mesh3d.meshEdgeFields.Count + 1,
                                                            Math.Min(xp(0), xp(2)),
                                                            Math.Min(yp(0), yp(2)),
                                                            Math.Min(zp(0), zp(2)),
                                                            Math.Max(xp(0), xp(2)),
                                                            Math.Max(yp(0), yp(2)),
                                                            Math.Max(zp(0), zp(2)),
                                                            MeshRefinement, mesh3d.lsoil, 2 * MeshRefinement, 2 * mesh3d.lsoil))
                mesh3d.meshEdgeFields.Add(New MeshFieldedge3D(mesh3d.meshEdgeFields.Count + 1,
                                                           Math.Min(xp(1), xp(3)),
                                                           Math.Min(yp(1), yp(3)),
                                                           Math.Min(zp(1), zp(3)),
                                                           Math.Max(xp(1), xp(3)),
                                                           Math.Max(yp(1), yp(3)),
                                                           Math.Max(zp(1), zp(3)),
                                                           MeshRefinement, mesh3d.lsoil, 2 * MeshRefinement, 2 * mesh3d.lsoil))

            End If

        End If


    End Sub


    ''' <summary>
    ''' Checks the four corner points of each element. The first corner that lies both on the plane
    ''' and inside the perimeter adds the element once, with that corner index as its face. The list
    ''' is appended to and never cleared, so calling this twice repeats the entries.
    ''' </summary>
    Sub FindSoilNodesAndElements(ByRef soilelements As List(Of FEquadTetrahedral3D))
        For i = 0 To soilelements.Count - 1
            For j = 0 To 3
                ' The plane test comes first; withinperimeter alone does not exclude points off
                ' the plane.
                If Plane.IsInPlane(soilelements(i).xcf(j), soilelements(i).ycf(j), soilelements(i).zcf(j)) Then
                    If withinperimeter(soilelements(i).xcf(j), soilelements(i).ycf(j), soilelements(i).zcf(j)) Then
                        loadElements.Add(soilelements(i))
                        loadElementFaces.Add(j)
                        Exit For
                    End If
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Returns True as soon as any triangle contains the point; an empty triangle list gives False.
    ''' </summary>
    Function withinperimeter(ByVal xo As Double, ByVal yo As Double, ByVal zo As Double) As Boolean
        For i = 0 To meshTriangles.Count - 1
            If meshTriangles(i).withinTriangle(xo, yo, zo) Then
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' stg indexes isActive without clamping, so it must be between 0 and nSTmax. Each element is
    ''' also checked for its own stage activity before its traction is written.
    ''' </summary>
    Sub record(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        If disablestruct Or Not isActive(stg) Then Return ' struct disabled or not active, skip record
        For i = 0 To loadElements.Count - 1
            If loadElements(i).Active(stg) Then
                If NonConstantPressure Then loadElements(i).recordTractionLoad_NC(outputfile, loadElementFaces(i), qx_NC(stg), qy_NC(stg), qz_NC(stg)) Else loadElements(i).recordTractionLoad(outputfile, loadElementFaces(i), qx(stg), qy(stg), qz(stg))
            End If
        Next

    End Sub


    ''' <summary>
    ''' The stage is clamped to the last isActive index. An inactive stage turns the color gray, and
    ''' because color is ByRef the caller's variable changes too. Each perimeter corner gets one
    ''' arrow, raised 0.1 above the corner, with length scale_trap times the load magnitude: loads
    ''' (0, 0, -10) with scale 0.05 give length 0.5.
    ''' </summary>
    Public Sub updateGraphics(ByRef Arrow_t As Double, ByRef scale_trap As Double, ByRef stg1 As Integer, ByRef color As Color)


        If isActive Is Nothing Then Return

        Dim stg As Integer = Math.Min(stg1, isActive.GetUpperBound(0))

        If Not isActive(stg) Then color = Color.DarkSlateGray

        graphicObjects3D.Clear()

        Dim arrows As GraphicsObjectInt
        For i = 0 To xp.Count - 1
            arrows = New GraphicsObjectInt

            arrows.createArrow(New Single() {xp(i), yp(i), zp(i) + 0.1}, New Single() {qx(stg), qy(stg), qz(stg)}, Arrow_t, scale_trap * Math.Sqrt(qx(stg) ^ 2 + qy(stg) ^ 2 + qz(stg) ^ 2), color)
            graphicObjects3D.Add(arrows)
        Next

        Dim trapezium As New GraphicsObjectInt
        Dim xpscaled(xp.Count - 1) As Double
        Dim ypscaled(xp.Count - 1) As Double
        Dim zpscaled(xp.Count - 1) As Double
        For i = 0 To xp.Count - 1


            ' The trapezium is the perimeter shifted against the load vector. With stored qz -10
            ' and scale 0.05, zpscaled = zp + 0.1 + 0.5.
            xpscaled(i) = xp(i) - qx(stg) * scale_trap
            ypscaled(i) = yp(i) - qy(stg) * scale_trap
            zpscaled(i) = zp(i) + 0.1 - qz(stg) * scale_trap
        Next

        trapezium.createPerimeter(xpscaled, ypscaled, zpscaled, color)
        graphicObjects3D.Add(trapezium)

        Dim contour As New GraphicsObjectInt
        Dim zpcontour(xp.Count - 1) As Double
        For i = 0 To xp.Count - 1

            zpcontour(i) = zp(i) + 0.1
        Next
        ' The contour is the perimeter raised 0.1, the same lift as the arrow bases.
        contour.createPerimeter(xp, yp, zpcontour, color)
        graphicObjects3D.Add(contour)

    End Sub


    ''' <summary>
    ''' Builds arrows per loaded element face instead of per perimeter corner. Draw the result with
    ''' renderGraphics_mesh, because it lacks the trapezium and contour layout that renderGraphics
    ''' expects.
    ''' </summary>
    Public Sub updateGraphics_Mesh(ByRef Arrow_t As Double, ByRef scale_trap As Double, ByRef stg1 As Integer, ByRef color As Color)


        If isActive Is Nothing Then Return

        Dim stg As Integer = Math.Min(stg1, isActive.GetUpperBound(0))

        If Not isActive(stg) Then color = Color.DarkSlateGray

        graphicObjects3D.Clear()

        For i = 0 To loadElements.Count - 1
            If loadElements(i).Active(stg) Then
                If NonConstantPressure Then

                Else
                    ' AddGraphicsTractionLoad appends directly to graphicObjects3D.
                    loadElements(i).AddGraphicsTractionLoad(graphicObjects3D, loadElementFaces(i), qx(stg), qy(stg), qz(stg), Arrow_t, scale_trap)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Relies on the list made by updateGraphics. Every object except the last two is an arrow,
    ''' drawn wire and solid; the trapezium and contour are drawn as wire only. At least two objects
    ''' must exist or the index fails.
    ''' </summary>
    Public Sub renderGraphics()
        For i = 0 To graphicObjects3D.Count - 3
            Me.graphicObjects3D(i).drawWire()
            Me.graphicObjects3D(i).drawGraphics()
        Next
        Me.graphicObjects3D(graphicObjects3D.Count - 2).drawWire() 'draw trapezium wire
        Me.graphicObjects3D.Last.drawWire() 'draw contour wire

    End Sub

    Public Sub renderGraphics_mesh()
        For i = 0 To graphicObjects3D.Count - 1
            Me.graphicObjects3D(i).drawWire()
            Me.graphicObjects3D(i).drawGraphics()
        Next


    End Sub


    ''' <summary>
    ''' Largest load magnitude over all stages, starting from 0, e.g. stages (3,4,0) and (0,0,-2)
    ''' give 5.
    ''' </summary>
    Public Function getMaxLoad() As Double
        Dim MaxLoad As Double = 0
        For i = 0 To Me.qz.GetUpperBound(0)
            MaxLoad = Math.Max(MaxLoad, Math.Sqrt(qx(i) ^ 2 + qy(i) ^ 2 + qz(i) ^ 2))
        Next

        Return MaxLoad
    End Function

End Class

''' <summary>
''' Concentrated force at a point, with three force components and no moments.
''' </summary>
Public Class FEpointload3DOF3D

    Public x As Double ' load position
    Public y As Double
    Public z As Double
    Public Px As Double ' X direction load
    Public Py As Double ' Y direction load
    Public Pz As Double 'Z direction load


    Sub New(ByRef x As Double, ByRef y As Double, ByRef z As Double, ByRef px As Double, ByRef py As Double, ByRef pz As Double)
        Me.x = x
        Me.y = y
        Me.z = z
        Me.Px = px
        Me.Py = py
        Me.Pz = pz
    End Sub

End Class

''' <summary>
''' Area load of forces and moments on slab triangle elements, either over the whole slab or inside
''' a perimeter; values are indexed by stage.
''' </summary>
Public Class FEslabAreaload3D




    Public qx() As Double ' Pressure in the direction normal to the plane of the slab
    Public qy() As Double
    Public qz() As Double
    Public mx() As Double ' Moment on the area of the slab around the local x axis
    Public my() As Double
    Public mz() As Double
    ''' <summary>
    ''' When True, every slab element is loaded and Plane is not needed.
    ''' </summary>
    Public onWholeSlab As Boolean = True
    Public xp() As Double
    Public yp() As Double
    Public zp() As Double
    Public Plane As FEplane3D
    Public meshTriangles As New List(Of surfaceTriangle)
    Public isActive() As Boolean
    Public loadElements As New List(Of FElinearTriangle3D)
    Public loadElementFaces As New List(Of Integer)
    Public MeshRefinement As Double
    Dim graphicObjects3D As New List(Of GraphicsObjectInt)
    ''' <summary>
    ''' Whole-slab form: the per-stage arrays and the triangle list are assigned as references, so
    ''' later changes by the caller show here. No Plane is built and createLocTriangles is not
    ''' called.
    ''' </summary>
    Sub New(ByRef perimeter As List(Of FEnode3D), ByRef qx() As Double, ByRef qy() As Double, ByRef qz() As Double, ByRef mx() As Double, ByRef my() As Double, ByRef mz() As Double, ByRef isActive() As Boolean, ByRef meshTriangles As List(Of surfaceTriangle), ByRef meshrefinement As Double)

        onWholeSlab = True
        Me.MeshRefinement = meshrefinement
        Me.isActive = isActive
        Me.qx = qx
        Me.qy = qy
        Me.qz = qz
        Me.mx = mx
        Me.my = my
        Me.mz = mz
        ReDim xp(perimeter.Count - 1)
        ReDim yp(perimeter.Count - 1)
        ReDim zp(perimeter.Count - 1)
        For i = 0 To perimeter.Count - 1
            xp(i) = perimeter(i).x
            yp(i) = perimeter(i).y
            zp(i) = perimeter(i).z
        Next

        Me.meshTriangles = meshTriangles
    End Sub


    ''' <summary>
    ''' Partial-area form: builds the plane from the first three corners and triangulates the
    ''' perimeter itself.
    ''' </summary>
    Sub New(ByRef perimeter As List(Of FEnode3D), ByRef qx() As Double, ByRef qy() As Double, ByRef qz() As Double, ByRef mx() As Double, ByRef my() As Double, ByRef mz() As Double, ByRef isActive() As Boolean, ByRef meshrefinement As Double)

        onWholeSlab = False
        Me.MeshRefinement = meshrefinement
        Me.qx = qx
        Me.qy = qy
        Me.qz = qz
        Me.mx = mx
        Me.my = my
        Me.mz = mz
        Me.isActive = isActive

        ReDim xp(perimeter.Count - 1)
        ReDim yp(perimeter.Count - 1)
        ReDim zp(perimeter.Count - 1)
        For i = 0 To perimeter.Count - 1
            xp(i) = perimeter(i).x
            yp(i) = perimeter(i).y
            zp(i) = perimeter(i).z
        Next

        Me.Plane = New FEplane3D(xp(0), yp(0), zp(0), xp(1), yp(1), zp(1), xp(2), yp(2), zp(2))


        createLocTriangles()


    End Sub


    ''' <summary>
    ''' Three and four corners are split as in the soil load. Any other count is meshed with Gmsh:
    ''' the polygon is written to MeshInput.geo in GMSH3Ddirectory, meshed at first order, and read
    ''' back, and each linear triangle becomes one surfaceTriangle.
    ''' </summary>
    Sub createLocTriangles()
        Me.meshTriangles.Clear()

        If xp.GetUpperBound(0) = 3 Then
            'createTriangles
            Me.meshTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xp(0), yp(0), zp(0)), New surfacePoint(0, xp(1), yp(1), zp(1)), New surfacePoint(0, xp(2), yp(2), zp(2))))
            Me.meshTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xp(0), yp(0), zp(0)), New surfacePoint(0, xp(2), yp(2), zp(2)), New surfacePoint(0, xp(3), yp(3), zp(3))))
        ElseIf xp.GetUpperBound(0) = 2 Then
            'create a triangle

            Me.meshTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xp(0), yp(0), zp(0)), New surfacePoint(0, xp(1), yp(1), zp(1)), New surfacePoint(0, xp(2), yp(2), zp(2))))

        Else
            'triangulate areas with more than 4 edges with gmsh
            Dim mesh As New Gmsh3D
            mesh.addplanarSurfaceMultiPoints(xp, yp, zp)
            mesh.outMesh2Dsurfaces(GMSH3Ddirectory & "\MeshInput.geo")
            mesh.meshorder = 1
            mesh.rungmsh3D(GMSH3Ddirectory)
            mesh.ReadMesh(GMSH3Ddirectory)

            For i = 0 To mesh.TriangleLinearElements.Count - 1
                meshTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, mesh.TriangleLinearElements(i).N1.x, mesh.TriangleLinearElements(i).N1.y, mesh.TriangleLinearElements(i).N1.z), New surfacePoint(0, mesh.TriangleLinearElements(i).N2.x, mesh.TriangleLinearElements(i).N2.y, mesh.TriangleLinearElements(i).N2.z), New surfacePoint(0, mesh.TriangleLinearElements(i).N3.x, mesh.TriangleLinearElements(i).N3.y, mesh.TriangleLinearElements(i).N3.z)))
            Next
        End If

    End Sub

    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
    End Sub

    ''' <summary>
    ''' Whole-slab loads take every element. Otherwise an element is taken only when its centroid
    ''' lies on the plane and inside the perimeter. The list is appended to without clearing.
    ''' </summary>
    Sub FindSlabElements(ByRef slabelements As List(Of FElinearTriangle3D))
        If onWholeSlab Then
            For i = 0 To slabelements.Count - 1
                loadElements.Add(slabelements(i))
            Next

        Else
            For i = 0 To slabelements.Count - 1
                'find if the centroid is within the perimeter
                If Plane.IsInPlane(slabelements(i).xc, slabelements(i).yc, slabelements(i).zc) Then
                    If withinperimeter(slabelements(i).xc, slabelements(i).yc, slabelements(i).zc) Then
                        loadElements.Add(slabelements(i))
                    End If
                End If
            Next i

        End If

    End Sub

    Function withinperimeter(ByVal xo As Double, ByVal yo As Double, ByVal zo As Double) As Boolean
        For i = 0 To meshTriangles.Count - 1
            If meshTriangles(i).withinTriangle(xo, yo, zo) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Same stage and element activity filter as recordOpensees; the two differ only in the element
    ''' writer method called.
    ''' </summary>
    Sub record(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        If disablestruct Or Not isActive(stg) Then Return

        For i = 0 To loadElements.Count - 1
            If loadElements(i).Active(stg) Then
                loadElements(i).recordAreaLoad(outputfile, qx(stg), qy(stg), qz(stg), mx(stg), my(stg), mz(stg))
            End If
        Next

    End Sub

    ''' <summary>
    ''' stg indexes isActive and the load arrays directly, so it must be within their bounds.
    ''' </summary>
    Sub recordOpensees(ByRef outputfile As System.IO.StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)
        If disablestruct Or Not isActive(stg) Then Return

        For i = 0 To loadElements.Count - 1
            If loadElements(i).Active(stg) Then
                loadElements(i).recordAreaLoadOpensees(outputfile, qx(stg), qy(stg), qz(stg), mx(stg), my(stg), mz(stg))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Unlike the soil version, the stage is not clamped here, so stg must be a valid index into
    ''' isActive and the load arrays. The arrow, trapezium and contour geometry is built the same
    ''' way.
    ''' </summary>
    Public Sub updateGraphics(ByRef Arrow_t As Double, ByRef scale_trap As Double, ByRef stg As Integer, ByRef color As Color)

        If Not isActive(stg) Then
            color = Color.DarkSlateGray
        End If
        graphicObjects3D.Clear()

        Dim arrows As GraphicsObjectInt
        For i = 0 To xp.Count - 1
            arrows = New GraphicsObjectInt

            arrows.createArrow(New Single() {xp(i), yp(i), zp(i) + 0.1}, New Single() {qx(stg), qy(stg), qz(stg)}, Arrow_t, scale_trap * Math.Sqrt(qx(stg) ^ 2 + qy(stg) ^ 2 + qz(stg) ^ 2), color)
            graphicObjects3D.Add(arrows)
        Next

        Dim trapezium As New GraphicsObjectInt
        Dim xpscaled(xp.Count - 1) As Double
        Dim ypscaled(xp.Count - 1) As Double
        Dim zpscaled(xp.Count - 1) As Double
        For i = 0 To xp.Count - 1


            xpscaled(i) = xp(i) - qx(stg) * scale_trap
            ypscaled(i) = yp(i) - qy(stg) * scale_trap
            zpscaled(i) = zp(i) + 0.1 - qz(stg) * scale_trap
        Next

        trapezium.createPerimeter(xpscaled, ypscaled, zpscaled, color)
        graphicObjects3D.Add(trapezium)

        Dim contour As New GraphicsObjectInt
        Dim zpcontour(xp.Count - 1) As Double
        For i = 0 To xp.Count - 1

            zpcontour(i) = zp(i) + 0.1
        Next
        contour.createPerimeter(xp, yp, zpcontour, color)
        graphicObjects3D.Add(contour)

    End Sub

    ''' <summary>
    ''' Draws every object as wire and solid, including the trapezium and contour.
    ''' </summary>
    Public Sub renderGraphics()
        For i = 0 To graphicObjects3D.Count - 1
            Me.graphicObjects3D(i).drawWire()
            Me.graphicObjects3D(i).drawGraphics()
        Next
    End Sub

    ''' <summary>
    ''' Force and moment magnitudes go into one maximum, e.g. a force of (0,0,-20) and a moment of
    ''' (3,4,0) give 20. Both loops use the bound of qz, so mx, my and mz need at least that many
    ''' entries.
    ''' </summary>
    Public Function getMaxLoad() As Double
        Dim MaxLoad As Double = 0
        For i = 0 To Me.qz.GetUpperBound(0)
            MaxLoad = Math.Max(MaxLoad, Math.Sqrt(qx(i) ^ 2 + qy(i) ^ 2 + qz(i) ^ 2))
        Next
        For i = 0 To Me.qz.GetUpperBound(0)
            MaxLoad = Math.Max(MaxLoad, Math.Sqrt(mx(i) ^ 2 + my(i) ^ 2 + mz(i) ^ 2))
        Next

        Return MaxLoad
    End Function

End Class
End Namespace
