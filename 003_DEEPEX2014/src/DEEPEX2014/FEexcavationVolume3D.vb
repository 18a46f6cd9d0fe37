' Models an excavation as a solid extruded between an initial polygon (Xi, Yi, Zi) and a final
' polygon (Xf, Yf, Zf). The constructor stores both vertex arrays and meshes the solid's boundary
' into the inherited meshTriangles through Gmsh, then calls the inherited calculateMinMaxCord.
' AddMesh and calculateTop read the same arrays.
Namespace DEEPEX2014
Public Class FEexcavationVolume3D
    Inherits FEvolume3D

    Public tag As String
    Public isActive() As Boolean
    Public Xi(), Yi(), Zi() As Double
    Public Xf(), Yf(), Zf() As Double

    Public Sub New(ByRef tag As String, ByRef Xi() As Double, ByRef Yi() As Double, ByRef Zi() As Double, ByRef Xf() As Double, ByRef Yf() As Double, ByRef Zf() As Double, ByRef isactive() As Boolean, ByRef EmbeddedInSoil As Boolean)

        Me.tag = tag

        Me.Xi = Xi
        Me.Yi = Yi
        Me.Zi = Zi

        Me.Xf = Xf
        Me.Yf = Yf
        Me.Zf = Zf

        Me.isActive = isactive
        
        Call CreatelocTriangles()

        Call calculateMinMaxCord()

    End Sub

    ''' <summary>
    ''' Writes the extruded solid's surfaces to MeshInput.geo, runs a first-order Gmsh mesh and
    ''' copies each linear triangle into meshTriangles; the file round trip in
    ''' ModMain.GMSH3Ddirectory requires this order.
    ''' </summary>
    Public Sub CreatelocTriangles()

        Call meshTriangles.Clear()
        Dim mesh3Dx As New deepex2014.Gmsh3D
        Call mesh3Dx.addExtrudedPolygonArb(Xi, Yi, Zi, Xf, Yf, Zf)

        Call mesh3Dx.outMesh2Dsurfaces(ModMain.GMSH3Ddirectory & "\MeshInput.geo")
        mesh3Dx.meshorder = 1
        Call mesh3Dx.rungmsh3D(ModMain.GMSH3Ddirectory)
        Call mesh3Dx.ReadMesh(ModMain.GMSH3Ddirectory)
        
        For i = 0 To mesh3Dx.TriangleLinearElements.Count - 1
            Call meshTriangles.Add(New surfaceTriangle(0, _
                                                       New surfacePoint(0, mesh3Dx.TriangleLinearElements(i).N1.x, mesh3Dx.TriangleLinearElements(i).N1.y, mesh3Dx.TriangleLinearElements(i).N1.z), _
                                                       New surfacePoint(0, mesh3Dx.TriangleLinearElements(i).N2.x, mesh3Dx.TriangleLinearElements(i).N2.y, mesh3Dx.TriangleLinearElements(i).N2.z), _
                                                       New surfacePoint(0, mesh3Dx.TriangleLinearElements(i).N3.x, mesh3Dx.TriangleLinearElements(i).N3.y, mesh3Dx.TriangleLinearElements(i).N3.z)))
        Next

    End Sub

    ''' <summary>
    ''' Adds the same extruded solid to a shared mesh, so the excavation geometry there matches the
    ''' triangles built here.
    ''' </summary>
    Public Overrides Sub AddMesh(ByRef mesh3d As Gmsh3D)

        Call mesh3d.addExtrudedPolygonArb(Xi, Yi, Zi, Xf, Yf, Zf)

    End Sub

    ''' <summary>
    ''' Highest z among the vertices of both polygons; the start value -1e11 is returned only if
    ''' both arrays are empty.
    ''' </summary>
    Public Function calculateTop() As Double

        Dim zmax As Double = -100000000000.0
        For i = 0 To Zi.GetUpperBound(0)
            zmax = Math.Max(zmax, Zi(i))
        Next
        For i = 0 To Zf.GetUpperBound(0)
            zmax = Math.Max(zmax, Zf(i))
        Next

        Return zmax

    End Function

End Class
End Namespace
