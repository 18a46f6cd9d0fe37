' Defines a planar region of soil, given by a perimeter of points, whose nodes receive imposed
' displacements computed by an FEimposedDispShell3D. The constructor fixes the plane from the
' first three perimeter points and splits the region into triangles. FindSoilNodesAndElements then
' keeps the soil nodes that lie on that plane and inside any triangle. record hands each
' stage-active node to imposeDisp.record.
Imports System.IO

Namespace DEEPEX2014
Public Class FEplaneContractionSoil3D
    Public tag As String
    Public xp(), yp(), zp() As Double
    Public Plane As FEplane3D

    Public meshTriangles As New List(Of surfaceTriangle)
    Public imposeDisp As FEimposedDispShell3D
    Public isActive As Boolean()
    Public includeperimeter As Boolean


    Public ImposedNodes As New List(Of FEnode3D)

    Public Sub New(ByRef tag As String, ByRef perimeter As List(Of FEnode3D), ByRef imposeDisp As FEimposedDispShell3D, ByRef isActive As Boolean(), ByRef IncludePerimeter As Boolean)
        Me.tag = tag
        Me.isActive = isActive
        Me.imposeDisp = imposeDisp
        Me.includeperimeter = IncludePerimeter

        ' The perimeter needs at least three points, because the plane is built from indices 0 to
        ' 2.
        ReDim xp(perimeter.Count - 1)
        ReDim yp(perimeter.Count - 1)
        ReDim zp(perimeter.Count - 1)

        For i = 0 To perimeter.Count - 1
            xp(i) = perimeter(i).x
            yp(i) = perimeter(i).y
            zp(i) = perimeter(i).z
        Next

        Plane = New FEplane3D(xp(0), yp(0), zp(0), xp(1), yp(1), zp(1), xp(2), yp(2), zp(2))
        createLocTriangles()
    End Sub
    ''' <summary>
    ''' An upper bound of 3 means four points, split into triangles 0-1-2 and 0-2-3 along the
    ''' diagonal from point 0. Three points give a single triangle. Any other count is meshed with
    ''' Gmsh: a geometry file is written to GMSH3Ddirectory, meshed as linear elements and read
    ''' back, and each triangle's corner coordinates are copied.
    ''' </summary>
    Public Sub createLocTriangles()
        meshTriangles.Clear()

        If xp.GetUpperBound(0) = 3 Then
            meshTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xp(0), yp(0), zp(0)), New surfacePoint(0, xp(1), yp(1), zp(1)), New surfacePoint(0, xp(2), yp(2), zp(2))))
            meshTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xp(0), yp(0), zp(0)), New surfacePoint(0, xp(2), yp(2), zp(2)), New surfacePoint(0, xp(3), yp(3), zp(3))))

        ElseIf xp.GetUpperBound(0) = 2 Then
            meshTriangles.Add(New surfaceTriangle(0, New surfacePoint(0, xp(0), yp(0), zp(0)), New surfacePoint(0, xp(1), yp(1), zp(1)), New surfacePoint(0, xp(2), yp(2), zp(2))))

        Else
            Dim mesh3d As New Gmsh3D
            mesh3d.addplanarSurfaceMultiPoints(xp, yp, zp)
            mesh3d.outMesh2Dsurfaces(ModMain.GMSH3Ddirectory & "\MeshInput.geo")
            mesh3d.meshorder = 1
            mesh3d.rungmsh3D(ModMain.GMSH3Ddirectory)
            mesh3d.ReadMesh(ModMain.GMSH3Ddirectory)
            For i = 0 To mesh3d.TriangleLinearElements.Count - 1
                meshTriangles.Add(New surfaceTriangle(0, _
                                                      New surfacePoint(0, mesh3d.TriangleLinearElements(i).N1.x, _
                                                        mesh3d.TriangleLinearElements(i).N1.y, _
                                                        mesh3d.TriangleLinearElements(i).N1.z), _
                                                      New surfacePoint(0, mesh3d.TriangleLinearElements(i).N2.x, _
                                                        mesh3d.TriangleLinearElements(i).N2.y, _
                                                        mesh3d.TriangleLinearElements(i).N2.z), _
                                                      New surfacePoint(0, mesh3d.TriangleLinearElements(i).N3.x, _
                                                        mesh3d.TriangleLinearElements(i).N3.y, _
                                                        mesh3d.TriangleLinearElements(i).N3.z)))
            Next
        End If
    End Sub
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)

    End Sub
    ''' <summary>
    ''' Clears earlier results, then keeps references to the matching soil nodes. A node must pass
    ''' both the plane test and the triangle test.
    ''' </summary>
    Public Sub FindSoilNodesAndElements(ByRef soilNodes As List(Of FEnode3D))
        ImposedNodes.Clear()
        For i = 0 To soilNodes.Count - 1
            If Plane.IsInPlane(soilNodes(i).x, soilNodes(i).y, soilNodes(i).z) Then
                If withinperimeter(soilNodes(i).x, soilNodes(i).y, soilNodes(i).z) Then
                    ImposedNodes.Add(soilNodes(i))
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns True as soon as any triangle contains the point. Points are tested only against the
    ''' triangulation, not against the perimeter polygon itself.
    ''' </summary>
    Public Function withinperimeter(ByVal xo As Double, ByVal yo As Double, ByVal zo As Double) As Boolean
        For i = 0 To meshTriangles.Count - 1
            If meshTriangles(i).withinTriangle(xo, yo, zo) Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Function OnPerimeter(ByVal xo As Double, ByVal yo As Double, ByVal zo As Double) As Boolean


    End Function
    ''' <summary>
    ''' Writes nothing when structures are disabled or the region is inactive at this stage.
    ''' Otherwise each node that is active at the stage is written through the shared imposeDisp
    ''' object.
    ''' </summary>
    Public Sub record(ByRef outputfile As StreamWriter, ByRef stg As Integer, ByRef disablestruct As Boolean)

        If (disablestruct = True) Or (isActive(stg) = False) Then Exit Sub
        For i = 0 To ImposedNodes.Count - 1
            If ImposedNodes(i).Active(stg) Then
                imposeDisp.record(outputfile, stg, ImposedNodes(i).id, ImposedNodes(i).x, ImposedNodes(i).y, ImposedNodes(i).z)
            End If
        Next


    End Sub

End Class
End Namespace
