' 3D vector and 3x3 matrix helpers that the finite-element and 3D drawing classes call, by
' module name or unqualified; vectors are Double arrays of 3 (x, y, z), matrices (2, 2).
Namespace DEEPEX2014
Public Module LinearAlgebra3D
    Public Function dotproduct3D(ByVal a() As Double, ByVal b() As Double) As Double
        Return a(0) * b(0) + a(1) * b(1) + a(2) * b(2)
    End Function

    Public Function crossproduct3D(ByVal a() As Double, ByVal b() As Double) As Double()
        Return New Double() {a(1) * b(2) - a(2) * b(1), a(2) * b(0) - a(0) * b(2), a(0) * b(1) - a(1) * b(0)}
    End Function

    ''' <summary>The unit vector along v (v itself when its length is 0).</summary>
    Public Function norm3D(ByVal v() As Double) As Double()
        Dim L As Double = Math.Sqrt(dotproduct3D(v, v))
        If L = 0 Then Return New Double() {v(0), v(1), v(2)}
        Return New Double() {v(0) / L, v(1) / L, v(2) / L}
    End Function

    Public Function det3x3(ByVal A(,) As Double) As Double
        Return A(0, 0) * (A(1, 1) * A(2, 2) - A(1, 2) * A(2, 1)) _
             - A(0, 1) * (A(1, 0) * A(2, 2) - A(1, 2) * A(2, 0)) _
             + A(0, 2) * (A(1, 0) * A(2, 1) - A(1, 1) * A(2, 0))
    End Function

    ''' <summary>Solves A x = b by Cramer's rule; callers check det3x3(A) &lt;&gt; 0 first.</summary>
    Public Function solve3x3(ByVal A(,) As Double, ByVal b() As Double) As Double()
        Dim D As Double = det3x3(A)
        Dim x(2) As Double
        For k As Integer = 0 To 2
            Dim Ak(2, 2) As Double
            For i As Integer = 0 To 2
                For j As Integer = 0 To 2
                    Ak(i, j) = If(j = k, b(i), A(i, j))
                Next
            Next
            x(k) = det3x3(Ak) / D
        Next
        Return x
    End Function
End Module
End Namespace
