Namespace DEEPEX2014
''' <summary>
''' A rectangular box volume of the 3D model (e.g. a horizontal soil layer, see
''' InputHorizontalLayers): the box from (xi, yi, zi) to (xf, yf, zf) given as its 12 boundary
''' triangles, so the FEvolume3D tests (pointInVolume, pointOnSurface) and meshing apply.
''' </summary>
Public Class FEboxvolume3D
    Inherits FEvolume3D

    Public Sub New(ByVal xi As Double, ByVal yi As Double, ByVal zi As Double, ByVal xf As Double, ByVal yf As Double, ByVal zf As Double)
        Dim p(7) As surfacePoint
        Dim k As Integer = 0
        For Each z In {zi, zf}
            p(k) = New surfacePoint(k, xi, yi, z) : p(k + 1) = New surfacePoint(k + 1, xf, yi, z)
            p(k + 2) = New surfacePoint(k + 2, xf, yf, z) : p(k + 3) = New surfacePoint(k + 3, xi, yf, z)
            k += 4
        Next
        ' faces as quads of corner numbers: bottom, top, y = yi, x = xf, y = yf, x = xi
        Dim faces()() As Integer = {New Integer() {0, 3, 2, 1}, New Integer() {4, 5, 6, 7}, New Integer() {0, 1, 5, 4},
                                    New Integer() {1, 2, 6, 5}, New Integer() {2, 3, 7, 6}, New Integer() {3, 0, 4, 7}}
        Dim id As Integer = 0
        For Each f In faces
            meshTriangles.Add(New surfaceTriangle(id, p(f(0)), p(f(1)), p(f(2)))) : id += 1
            meshTriangles.Add(New surfaceTriangle(id, p(f(0)), p(f(2)), p(f(3)))) : id += 1
        Next
        calculateMinMaxCord()
    End Sub
End Class
End Namespace
