' Represents a pressure that varies linearly in space, p = a*x + b*y + c*z + d, and turns it into
' equivalent nodal loads on a six-node triangle face. Each constructor fills the same tables of
' quadratic shape function values at three sample points; they differ only in how a..d are set.
' getEquivalentNodalForce maps the sample points to global coordinates, evaluates getP there and
' integrates the pressure against the shape functions.
Namespace DEEPEX2014
Public Class FEpressureField3D_linear
    Inherits FEpressureField3D

    ''' <summary>
    ''' Coefficients of the pressure; any that a constructor does not set stay 0.
    ''' </summary>
    Dim a, b, c, d As Double

    ''' <summary>
    ''' Quadratic shape function values at the three sample points, indexed by sample point: N1..N3
    ''' are for the corner nodes and N4..N6 for the mid-side nodes. At each sample point the six
    ''' values add up to 1.
    ''' </summary>
    Dim N1(), N2(), N3() As Double
    Dim N4(), N5(), N6() As Double

    Dim p1() As Double
    Dim p2() As Double
    Dim p3() As Double

    Public Sub New(ByRef Po As Double)
        N1 = {-0.111111111, 0.222222222, -0.111111111}
        N2 = {-0.111111111, -0.111111111, 0.222222222}
        N3 = {0.222222222, -0.111111111, -0.111111111}

        N4 = {0.111111111, 0.444444444, 0.444444444}
        N5 = {0.444444444, 0.111111111, 0.444444444}
        N6 = {0.444444444, 0.444444444, 0.111111111}

        ' Natural coordinates, built from 1/6 and 2/3, of the three sample points.
        p1 = {0.166666667, 0.666666667}
        p2 = {0.166666667, 0.166666667}
        p3 = {0.666666667, 0.166666667}

        ' Only d is set, so the pressure is uniform and equal to Po.
        d = Po


    End Sub

    Public Sub New(ByRef vo() As Double, ByRef Po As Double, ByRef DP() As Double)
        N1 = {-0.111111111, 0.222222222, -0.111111111}
        N2 = {-0.111111111, -0.111111111, 0.222222222}
        N3 = {0.222222222, -0.111111111, -0.111111111}

        N4 = {0.111111111, 0.444444444, 0.444444444}
        N5 = {0.444444444, 0.111111111, 0.444444444}
        N6 = {0.444444444, 0.444444444, 0.111111111}

        p1 = {0.166666667, 0.666666667}
        p2 = {0.166666667, 0.166666667}
        p3 = {0.666666667, 0.166666667}

        a = DP(0)
        b = DP(1)
        c = DP(2)

        ' d makes the pressure equal Po at vo. With vo = (0, 0, 10), Po = 100 and DP = (0, 0,
        ' -10), d = 100 + 100 = 200, and getP gives 200 at z = 0.
        d = Po - (a * vo(0) + b * vo(1) + c * vo(2))

    End Sub

    ''' <summary>
    ''' Only the tables are filled and the node arguments are not read, so a..d stay 0 and getP
    ''' returns 0 everywhere.
    ''' </summary>
    Public Sub New(ByRef v1() As Double, ByRef v2() As Double, ByRef v3() As Double, ByRef v4() As Double, ByRef Pi() As Double)
        N1 = {-0.111111111, 0.222222222, -0.111111111}
        N2 = {-0.111111111, -0.111111111, 0.222222222}
        N3 = {0.222222222, -0.111111111, -0.111111111}

        N4 = {0.111111111, 0.444444444, 0.444444444}
        N5 = {0.444444444, 0.111111111, 0.444444444}
        N6 = {0.444444444, 0.444444444, 0.111111111}

        p1 = {0.166666667, 0.666666667}
        p2 = {0.166666667, 0.166666667}
        p3 = {0.666666667, 0.166666667}

    End Sub

    Public Overrides Function getP(ByRef x As Double, ByRef y As Double, ByRef z As Double) As Double
        Return a * x + b * y + c * z + d
    End Function

    ''' <summary>
    ''' Feq must hold six entries, ordered like the nodes p1..p6; area is the face area used as the
    ''' integration weight.
    ''' </summary>
    Public Overrides Sub getEquivalentNodalForce(ByRef p1 As DEEPEX2014.FEnode3D, ByRef p2 As DEEPEX2014.FEnode3D, ByRef p3 As DEEPEX2014.FEnode3D, ByRef p4 As DEEPEX2014.FEnode3D, ByRef p5 As DEEPEX2014.FEnode3D, ByRef p6 As DEEPEX2014.FEnode3D, ByRef Feq() As Double, ByRef area As Double)

        Dim xi(2), yi(2), zi(2) As Double
        Dim i As Integer
        Dim s1, s2, s3 As Double

        For i = 0 To 2

            ' Global position of sample point i, interpolated from the six nodes with the shape
            ' function values at that point.
            xi(i) = N1(i) * p1.x + N2(i) * p2.x + N3(i) * p3.x + N4(i) * p4.x + N5(i) * p5.x + N6(i) * p6.x
            yi(i) = N1(i) * p1.y + N2(i) * p2.y + N3(i) * p3.y + N4(i) * p4.y + N5(i) * p5.y + N6(i) * p6.y
            zi(i) = N1(i) * p1.z + N2(i) * p2.z + N3(i) * p3.z + N4(i) * p4.z + N5(i) * p5.z + N6(i) * p6.z

        Next i

        s1 = getP(xi(0), yi(0), zi(0))
        s2 = getP(xi(1), yi(1), zi(1))
        s3 = getP(xi(2), yi(2), zi(2))

        ' Three-point rule with weight area/3 at each point. A
        ' uniform pressure s gives 0 at the corner nodes and s·area/3 at each mid-side node.
        Feq(0) = (s1 * N1(0) + s2 * N1(1) + s3 * N1(2)) * area / 3.0
        Feq(1) = (s1 * N2(0) + s2 * N2(1) + s3 * N2(2)) * area / 3.0
        Feq(2) = (s1 * N3(0) + s2 * N3(1) + s3 * N3(2)) * area / 3.0
        Feq(3) = (s1 * N4(0) + s2 * N4(1) + s3 * N4(2)) * area / 3.0
        Feq(4) = (s1 * N5(0) + s2 * N5(1) + s3 * N5(2)) * area / 3.0
        Feq(5) = (s1 * N6(0) + s2 * N6(1) + s3 * N6(2)) * area / 3.0



    End Sub

End Class
End Namespace
