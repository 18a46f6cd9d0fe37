Namespace DEEPEX2014
''' <summary>
''' A ballast layer under a track (see FEtrack3D): a prism along the track polyline with a
''' trapezoidal cross-section, width_b at its base (zstart above the track line) and Width_U at
''' its top, H higher. Ni holds the section corners, four per track point in the order
''' base-left, base-right, top-right, top-left, so Ni(0), Ni(1) and Ni(4) lie in the base.
''' </summary>
Public Class FEballastLayer3D
    Inherits FEvolume3D

    Public H As Double
    Public Ni As New List(Of FEnode3D)
    Private soil As MODsoils.Soil

    Friend Sub New(ByVal x As List(Of Double), ByVal y As List(Of Double), ByVal z As List(Of Double), ByVal zstart As Double, ByVal width_b As Double, ByVal Width_U As Double, ByVal H As Double, ByVal matid As Integer, ByVal soil As MODsoils.Soil)
        Me.H = H
        Me.matid = matid
        Me.soil = soil
        For k = 0 To x.Count - 1
            ' horizontal direction across the track at point k (mean of the adjacent segments)
            Dim k1 = Math.Max(k - 1, 0), k2 = Math.Min(k + 1, x.Count - 1)
            Dim dx = x(k2) - x(k1), dy = y(k2) - y(k1)
            Dim L = Math.Sqrt(dx ^ 2 + dy ^ 2)
            Dim nx As Double = 0, ny As Double = 1
            If L > 0 Then nx = -dy / L : ny = dx / L
            Dim zb = z(k) + zstart, zt = z(k) + zstart + H
            Ni.Add(New FEnode3D(4 * k, x(k) + nx * width_b / 2, y(k) + ny * width_b / 2, zb, 3))
            Ni.Add(New FEnode3D(4 * k + 1, x(k) - nx * width_b / 2, y(k) - ny * width_b / 2, zb, 3))
            Ni.Add(New FEnode3D(4 * k + 2, x(k) - nx * Width_U / 2, y(k) - ny * Width_U / 2, zt, 3))
            Ni.Add(New FEnode3D(4 * k + 3, x(k) + nx * Width_U / 2, y(k) + ny * Width_U / 2, zt, 3))
        Next
        ' boundary triangles: the four sides of each piece between sections, and the two end caps
        Dim id As Integer = 0
        For k = 0 To x.Count - 2
            For s = 0 To 3
                Dim a = 4 * k + s, b = 4 * k + (s + 1) Mod 4
                AddQuad(id, a, b, b + 4, a + 4)
            Next
        Next
        Dim last = 4 * (x.Count - 1)
        AddQuad(id, 0, 3, 2, 1)
        AddQuad(id, last, last + 1, last + 2, last + 3)
        calculateMinMaxCord()
    End Sub

    Private Sub AddQuad(ByRef id As Integer, ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal d As Integer)
        Dim p = Function(i As Integer) New surfacePoint(i, Ni(i).x, Ni(i).y, Ni(i).z)
        meshTriangles.Add(New surfaceTriangle(id, p(a), p(b), p(c))) : id += 1
        meshTriangles.Add(New surfaceTriangle(id, p(a), p(c), p(d))) : id += 1
    End Sub

    ''' <summary>True for a point on the base of the layer (a base triangle holds it).</summary>
    Public Function isInBase(ByVal xp As Double, ByVal yp As Double, ByVal zp As Double) As Boolean
        For k = 0 To Ni.Count \ 4 - 2
            Dim q = {4 * k, 4 * k + 1, 4 * k + 5, 4 * k + 4}
            Dim p = Function(i As Integer) New surfacePoint(i, Ni(i).x, Ni(i).y, Ni(i).z)
            If New surfaceTriangle(0, p(q(0)), p(q(1)), p(q(2))).withinTriangle(xp, yp, zp) Then Return True
            If New surfaceTriangle(0, p(q(0)), p(q(2)), p(q(3))).withinTriangle(xp, yp, zp) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Gives a ballast element this layer's material: permeabilities per day and its own weight
    ''' as body load, as ApplyPropertiesonSoils does for soil.
    ''' </summary>
    Public Sub ApplySoilProperties(ByRef ele As FEquadTetrahedral3D)
        ele.matId = matid
        If soil Is Nothing Then Exit Sub
        ele.Kx = soil.Kx * 3600 * 24
        ele.Ky = soil.Kx * 3600 * 24
        ele.Kz = soil.Kz * 3600 * 24
        ele.wz = -soil.gt * MOD_3D_Project.Project3D.GeneralInfo.ConvG
    End Sub
End Class
End Namespace
