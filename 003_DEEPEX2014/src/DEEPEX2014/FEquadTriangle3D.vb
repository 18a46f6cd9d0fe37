Namespace DEEPEX2014
''' <summary>
''' A 6-node triangle of a 3D surface mesh (gmsh element type 9): corners N1, N2, N3 and the
''' mid-side nodes N4 (N1-N2), N5 (N2-N3) and N6 (N3-N1), in gmsh order. xc, yc, zc is the
''' centroid of the corners.
''' </summary>
Public Class FEquadTriangle3D
    Public N1, N2, N3, N4, N5, N6 As FEnode3D
    Public xc As Double
    Public yc As Double
    Public zc As Double

    Public Sub New(ByVal N1 As FEnode3D, ByVal N2 As FEnode3D, ByVal N3 As FEnode3D, ByVal N4 As FEnode3D, ByVal N5 As FEnode3D, ByVal N6 As FEnode3D)
        Me.N1 = N1
        Me.N2 = N2
        Me.N3 = N3
        Me.N4 = N4
        Me.N5 = N5
        Me.N6 = N6
        xc = (N1.x + N2.x + N3.x) / 3
        yc = (N1.y + N2.y + N3.y) / 3
        zc = (N1.z + N2.z + N3.z) / 3
    End Sub
End Class
End Namespace
