' Holds the points, quads and triangles of a surface mesh and tests whether a point falls inside a
' triangle. A triangle's constructor works out its centroid, its edge vectors from p1, an unscaled
' normal with its length, and an FEplane3D through its corners, and the tests reuse these values.
' Moving p1, p2 or p3 afterwards therefore leaves them out of date. withinTriangle checks the
' plane before the barycentric weights, while withinTriangleHor works in plan coordinates only.
Namespace DEEPEX2014
Public Class surfacePoint
    Public id As Integer
    Public x As Double
    Public y As Double
    Public z As Double
    Public Sub New(ByVal id As Integer, ByVal x As Double, ByVal y As Double, ByVal z As Double)
        Me.id = id
        Me.x = x
        Me.y = y
        Me.z = z
    End Sub
    Public Sub New()

    End Sub
    Function copyme()
        Return New surfacePoint(Me.id, Me.x, Me.y, Me.z)
    End Function
End Class
Public Class surfaceQuad
    Public id As Integer
    Public p1 As surfacePoint
    Public p2 As surfacePoint
    Public p3 As surfacePoint
    Public p4 As surfacePoint
    Public Sub New(ByVal id As Integer, ByVal p1 As surfacePoint, ByVal p2 As surfacePoint, ByVal p3 As surfacePoint, ByVal p4 As surfacePoint)
        Me.id = id
        Me.p1 = p1
        Me.p2 = p2
        Me.p3 = p3
        Me.p4 = p4
    End Sub
    Public Sub New()

    End Sub
End Class

Public Class surfaceTriangle
    Public id As Integer

    Public plane As FEplane3D

    Public p1 As surfacePoint
    Public p2 As surfacePoint
    Public p3 As surfacePoint
    Dim v0(2) As Double
    Dim v0v1(2) As Double
    Dim v0v2(2) As Double
    Dim n(2) As Double
    Dim normN As Double
    Public xc As Double
    Public yc As Double
    Public zc As Double
    ''' <summary>
    ''' Slack allowed on each barycentric bound, so a point on an edge or corner still counts as
    ''' inside despite rounding.
    ''' </summary>
    Dim tol As Double = 0.00000001
    ''' <summary>
    ''' n is (p2-p1)×(p3-p1), so normN is twice the triangle's area.
    ''' </summary>
    Public Sub New(ByVal id As Integer, ByVal p1 As surfacePoint, ByVal p2 As surfacePoint, ByVal p3 As surfacePoint)
        Me.id = id
        Me.p1 = p1
        Me.p2 = p2
        Me.p3 = p3
        xc = (p1.x + p2.x + p3.x) / 3
        yc = (p1.y + p2.y + p3.y) / 3
        zc = (p1.z + p2.z + p3.z) / 3
        v0 = {p1.x, p1.y, p1.z}
        v0v1 = {p2.x - p1.x, p2.y - p1.y, p2.z - p1.z}
        v0v2 = {p3.x - p1.x, p3.y - p1.y, p3.z - p1.z}
        n = crossproduct3D(v0v1, v0v2)
        normN = Math.Sqrt(n(0) ^ 2 + n(1) ^ 2 + n(2) ^ 2)
        plane = New FEplane3D(p1.x, p1.y, p1.z, p2.x, p2.y, p2.z, p3.x, p3.y, p3.z)
    End Sub
    ''' <summary>
    ''' Leaves plane unset and the cached vectors zero, so the containment tests need the
    ''' four-argument constructor.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Function withinTriangle(ByRef xo As Double, ByRef yo As Double, ByRef zo As Double) As Boolean

        ' A point that the plane does not accept returns False before any weights are worked out.
        If plane.IsInPlane(xo, yo, zo) Then

            ' Barycentric coordinates method
            Dim a As Double
            Dim b As Double
            Dim c As Double
            ' a is the weight of p3 and b is the weight of p2. For corners (0,0,0), (1,0,0) and
            ' (0,1,0) and the point (0.25,0.5,0), n is (0,0,1), a is 0.5 and b is 0.25, so a+b is
            ' 0.75 and the point is inside.
            a = dotproduct3D(crossproduct3D(v0v1, {xo - v0(0), yo - v0(1), zo - v0(2)}), n) / (normN ^ 2)
            b = dotproduct3D(crossproduct3D({xo - v0(0), yo - v0(1), zo - v0(2)}, v0v2), n) / (normN ^ 2)

            If (b >= -tol) And (b <= 1 + tol) Then
                If (a >= -tol) And (a <= 1 + tol) Then
                    If (a + b <= 1 + tol) Then
                        Return True
                    End If
                End If

            End If
        End If
        Return False

    End Function

    Public Function withinTriangle(ByRef xo As Double, ByRef yo As Double, ByRef zo As Double, ByRef w1 As Double, ByRef w2 As Double, ByRef w3 As Double) As Boolean

        If plane.IsInPlane(xo, yo, zo) Then

            ' Barycentric coordinates method
            Dim a As Double
            Dim b As Double
            Dim c As Double
            a = dotproduct3D(crossproduct3D(v0v1, {xo - v0(0), yo - v0(1), zo - v0(2)}), n) / (normN ^ 2)
            b = dotproduct3D(crossproduct3D({xo - v0(0), yo - v0(1), zo - v0(2)}, v0v2), n) / (normN ^ 2)

            If (b >= -tol) And (b <= 1 + tol) Then
                If (a >= -tol) And (a <= 1 + tol) Then
                    If (a + b <= 1 + tol) Then
                        ' Weights are written only when the point is inside; on False the caller's
                        ' variables keep their values, and w1 takes what a and b leave, so the
                        ' three weights sum to one.
                        w3 = a * 1
                        w2 = b * 1
                        w1 = 1.0 - w3 - w2
                        Return True
                    End If
                End If

            End If
        End If
        Return False

    End Function

    Public Function withinTriangleHor(ByRef xo As Double, ByRef yo As Double) As Boolean

        ' A zero z component of the normal means the triangle has no area in plan, so denom below
        ' would be zero.
        If n(2) = 0 Then
            Return False
        End If

        ' Twice the signed plan area of the triangle. For corners (0,0), (1,0) and (0,1) it is 1,
        ' and the point (0.25,0.5) gets w1 0.25 and w2 0.25, leaving w3 0.5.
        Dim denom As Double = (p2.y - p3.y) * (p1.x - p3.x) + (p3.x - p2.x) * (p1.y - p3.y)

        Dim w1 As Double = ((p2.y - p3.y) * (xo - p3.x) + (p3.x - p2.x) * (yo - p3.y)) / denom
        Dim w2 As Double = ((p3.y - p1.y) * (xo - p3.x) + (p1.x - p3.x) * (yo - p3.y)) / denom
        Dim w3 As Double = 1 - w1 - w2


        Dim w1B As Double = ((p2.y - p3.y) * (xo - p3.x) + (p3.x - p2.x) * (yo - p3.y)) / ((p2.y - p3.y) * (p1.x - p3.x) + (p3.x - p2.x) * (p1.y - p3.y))

        Dim w2B As Double = ((p3.y - p1.y) * (xo - p3.x) + (p1.x - p3.x) * (yo - p3.y)) / ((p2.y - p3.y) * (p1.x - p3.x) + (p3.x - p2.x) * (p1.y - p3.y))

        Dim w3B As Double = 1 - w1B - w2B

        ' Only w1 and w2 are tested, because w3 is non-negative exactly when their sum stays at or
        ' below one.
        If (w2 >= -tol) And (w2 <= 1 + tol) Then
            If (w1 >= -tol) And (w1 <= 1 + tol) Then
                If (w1 + w2 <= 1 + tol) Then
                    Return True
                End If
            End If
        End If
        Return False

    End Function

    Public Function getZfromXY(ByRef xo As Double, ByRef yo As Double) As Double
        ' Gives the height on the triangle's infinite plane; nothing checks that (xo, yo) lies
        ' within the triangle.
        Return plane.getZ(xo, yo)
    End Function

    Public Sub normal(ByRef nx, ByRef ny, ByRef nz)
        ' Components of (p2-p1)×(p3-p1), the same direction as n, which are then scaled to unit
        ' length.
        nx = (p2.y - p1.y) * (p3.z - p1.z) - (p3.y - p1.y) * (p2.z - p1.z)
        ny = (p2.z - p1.z) * (p3.x - p1.x) - (p3.z - p1.z) * (p2.x - p1.x)
        nz = (p2.x - p1.x) * (p3.y - p1.y) - (p3.x - p1.x) * (p2.y - p1.y)
        Dim n = Math.Sqrt(nx ^ 2 + ny ^ 2 + nz ^ 2)
        nx = nx / n
        ny = ny / n
        ' The whole vector is reversed when nz is negative, so nz is never negative and the
        ' vector stays perpendicular to the triangle.
        nz = nz / n
        If nz < 0 Then
            nx = -nx
            ny = -ny
            nz = -nz
        End If
    End Sub

End Class
End Namespace
