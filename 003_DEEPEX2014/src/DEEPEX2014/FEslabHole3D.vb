' Represents a planar polygon opening in a slab. The constructor meshes the polygon into triangles
' by running Gmsh through files in GMSH3Ddirectory, and those triangles then serve both
' point-containment tests and drawing. addMesh instead adds the same outline to a caller's mesh.
' updateGraphics_Pre builds the buffer that renderGraphics_Pre draws, so it must run first; the
' colour depends on whether the opening is active in the chosen stage.
Namespace DEEPEX2014
Public Class FEslabHole3D
    Public xp() As Double
    Public yp() As Double
    Public zp() As Double
    ''' <summary>
    ''' Indexed by stage number; updateGraphics_Pre reads isactive(stg), so stg must lie within the
    ''' array's bounds.
    ''' </summary>
    Public isactive() As Boolean
    ''' <summary>
    ''' Filled once in the constructor and only read afterwards, by InPolygon and by
    ''' updateGraphics_Pre.
    ''' </summary>
    Private meshTriangles As List(Of surfaceTriangle)
    Private graphicObjects3D_pre As GraphicsObjectInt
    Public Sub New(ByRef xp() As Double, ByRef yp() As Double, ByRef zp() As Double, ByVal isactive() As Boolean)
        meshTriangles = New List(Of surfaceTriangle)
        Me.isactive = isactive


        Dim mesh As New Gmsh3D
        Me.xp = xp
        Me.yp = yp
        Me.zp = zp

        ' The steps must keep this order: add the surface, write the .geo input, set linear
        ' elements, run Gmsh, then read results from the same directory.
        mesh.addplanarSurfaceMultiPoints(xp, yp, zp)

        mesh.outMesh2Dsurfaces(GMSH3Ddirectory + "\" + "MeshInput.geo")
        mesh.meshorder = 1
        mesh.rungmsh3D(GMSH3Ddirectory)
        mesh.ReadMesh(GMSH3Ddirectory)

        ' Each linear triangle is copied as its three node coordinates, with every ID passed as 0.
        For i = 0 To mesh.TriangleLinearElements.Count - 1
            meshTriangles.Add(New surfaceTriangle(0,
                                                  New surfacePoint(0,
                                                                   mesh.TriangleLinearElements(i).N1.x,
                                                                   mesh.TriangleLinearElements(i).N1.y,
                                                                   mesh.TriangleLinearElements(i).N1.z),
                                                  New surfacePoint(0,
                                                                   mesh.TriangleLinearElements(i).N2.x,
                                                                   mesh.TriangleLinearElements(i).N2.y,
                                                                   mesh.TriangleLinearElements(i).N2.z),
                                                  New surfacePoint(0,
                                                                   mesh.TriangleLinearElements(i).N3.x,
                                                                   mesh.TriangleLinearElements(i).N3.y,
                                                                   mesh.TriangleLinearElements(i).N3.z)))
        Next
    End Sub

    ''' <summary>
    ''' Adds only this outline to another mesh, so a combined model can include the opening;
    ''' meshTriangles is left unchanged.
    ''' </summary>
    Friend Sub addMesh(ByRef mesh3d As Gmsh3D)
        mesh3d.addplanarSurfaceMultiPoints(xp, yp, zp)
    End Sub

    ''' <summary>
    ''' Stops at the first triangle that contains the point; with no triangles it returns False.
    ''' </summary>
    Public Function InPolygon(ByRef xc As Double, ByRef yc As Double, ByRef zc As Double) As Boolean
        For i = 0 To meshTriangles.Count - 1
            If meshTriangles(i).withinTriangle(xc, yc, zc) Then Return True
        Next
        Return False
    End Function

    Public Sub updateGraphics_Pre(ByRef stg As Integer)
        Dim mesh3D = New GraphicsObjectInt
        Dim ee As Integer = meshTriangles.Count
        ' Each triangle takes 9 entries (3 vertices × x,y,z) and 3 indices; for 4 triangles that
        ' is 36 entries and indices 0 to 11.
        ReDim mesh3D.vertices(9 * ee - 1)
        ReDim mesh3D.normals(9 * ee - 1)
        ReDim mesh3D.colors(9 * ee - 1)
        ReDim mesh3D.indices(3 * ee - 1)

        Dim currentColor As Color
        currentColor = System.Drawing.Color.SlateGray


        ' Active openings are drawn IndianRed and inactive ones SlateGray.
        If isactive(stg) Then
            currentColor = System.Drawing.Color.IndianRed
        End If

        Dim tm As Integer = 0
        For l = 0 To meshTriangles.Count - 1
            mesh3D.vertices(9 * (tm)) = meshTriangles(l).p1.x
            mesh3D.vertices(9 * (tm) + 1) = meshTriangles(l).p1.y
            mesh3D.vertices(9 * (tm) + 2) = meshTriangles(l).p1.z
            mesh3D.vertices(9 * (tm) + 3) = meshTriangles(l).p2.x
            mesh3D.vertices(9 * (tm) + 4) = meshTriangles(l).p2.y
            mesh3D.vertices(9 * (tm) + 5) = meshTriangles(l).p2.z
            mesh3D.vertices(9 * (tm) + 6) = meshTriangles(l).p3.x
            mesh3D.vertices(9 * (tm) + 7) = meshTriangles(l).p3.y
            mesh3D.vertices(9 * (tm) + 8) = meshTriangles(l).p3.z

            Dim outn As Single
            Dim out1 As Single
            Dim out2 As Single
            ' The one face normal is repeated at all three vertices, which gives flat shading.
            meshTriangles(l).normal(outn, out1, out2)


            mesh3D.normals(9 * (tm)) = outn
            mesh3D.normals(9 * (tm) + 1) = out1
            mesh3D.normals(9 * (tm) + 2) = out2
            mesh3D.normals(9 * (tm) + 3) = outn
            mesh3D.normals(9 * (tm) + 4) = out1
            mesh3D.normals(9 * (tm) + 5) = out2
            mesh3D.normals(9 * (tm) + 6) = outn
            mesh3D.normals(9 * (tm) + 7) = out1
            mesh3D.normals(9 * (tm) + 8) = out2

            ' Colour bytes are scaled to 0..1, so 255 becomes 1.0.
            mesh3D.colors(9 * (tm)) = currentColor.R / 255.0
            mesh3D.colors(9 * (tm) + 1) = currentColor.G / 255.0
            mesh3D.colors(9 * (tm) + 2) = currentColor.B / 255.0
            mesh3D.colors(9 * (tm) + 3) = currentColor.R / 255.0
            mesh3D.colors(9 * (tm) + 4) = currentColor.G / 255.0
            mesh3D.colors(9 * (tm) + 5) = currentColor.B / 255.0
            mesh3D.colors(9 * (tm) + 6) = currentColor.R / 255.0
            mesh3D.colors(9 * (tm) + 7) = currentColor.G / 255.0
            mesh3D.colors(9 * (tm) + 8) = currentColor.B / 255.0

            ' Vertices are not shared, so triangle tm uses indices 3tm to 3tm+2; triangle 2 uses
            ' 6, 7 and 8.
            mesh3D.indices(3 * (tm)) = 3 * tm
            mesh3D.indices(3 * (tm) + 1) = 3 * tm + 1
            mesh3D.indices(3 * (tm) + 2) = 3 * tm + 2

            tm = tm + 1
        Next
        ' Assigned only once every array is filled, replacing any earlier buffer.
        graphicObjects3D_pre = mesh3D

    End Sub
    ''' <summary>
    ''' The field is Nothing until updateGraphics_Pre has run at least once.
    ''' </summary>
    Public Sub renderGraphics_Pre()
        graphicObjects3D_pre.renderingStyle = 1
        graphicObjects3D_pre.drawGraphicsLight()
    End Sub
End Class
End Namespace
