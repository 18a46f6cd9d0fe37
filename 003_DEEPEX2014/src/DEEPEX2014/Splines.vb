' Builds a cubic spline through points (x, y) and evaluates it piecewise, treating each segment as
' a cubic in a parameter that runs from 0 to 1 across its interval.
Option Explicit On
Namespace DEEPEX2014
Public Class Splines
    Public Sub New(ByVal x() As Double, ByVal y() As Double)
        Dim b(,) As Single, c(,) As Single, d(,) As Single
        Dim i As Integer
        Me.x = x
        Me.y = y
        n = UBound(x)
        ReDim acof(n - 1)
        ReDim bcof(n - 1)
        ReDim ccof(n - 1)
        ReDim dcof(n - 1)
        ' Tridiagonal system for the slopes b(1..n+1) at the knots, with natural end rows (2, 1)
        ' and inner rows (1, 4, 1); these arrays are indexed from 1.
        ReDim b(n + 1, 1)
        ReDim c(n + 1, n + 1)
        c(1, 1) = 2.0 : c(1, 2) = 1.0
        For i = 2 To n
            c(i, i - 1) = 1.0
            c(i, i) = 4.0
            c(i, i + 1) = 1.0
        Next i
        c(n + 1, n) = 1.0 : c(n + 1, n + 1) = 2.0
        ReDim d(n + 1, 1)
        d(1, 1) = 3.0 * (y(1) - y(0))
        For i = 2 To n
            d(i, 1) = 3.0 * (y(i) - y(i - 2))
        Next i
        d(n + 1, 1) = 3.0 * (y(n) - y(n - 1))
        b = CholeskyDecomposition(c, d)

        For i = 0 To n - 1
            acof(i) = y(i)
            bcof(i) = b(i + 1, 1)
            ' With t on 0..1, ccof and dcof make the cubic reach y(i+1) with slope b(i+2, 1) at t
            ' = 1.
            ccof(i) = 3.0 * (y(i + 1) - y(i)) - 2.0 * b(i + 1, 1) - b(i + 2, 1)
            dcof(i) = 2.0 * (y(i) - y(i + 1)) + b(i + 1, 1) + b(i + 2, 1)
        Next i
    End Sub
    Public Function SplineValue(ByVal xo) As Object
        Dim i As Integer
        Dim UpperIndex As Integer
        UpperIndex = n
        ' x must ascend, and the first interval containing xo wins; for x {0, 1, 2}, xo 1.5 gives
        ' i = 2 and t = 0.5. Values outside x return 0.
        For i = 1 To UpperIndex
            If xo >= x(i - 1) And xo <= x(i) Then
                xo = (xo - x(i - 1)) / (x(i) - x(i - 1))
                SplineValue = dcof(i - 1) * xo ^ 3 + ccof(i - 1) * xo ^ 2 + bcof(i - 1) * xo + acof(i - 1)
                Exit Function
            End If
        Next i
        Return 0
    End Function
    Private n As Integer
    Private acof() As Single
    Private bcof() As Single
    Private ccof() As Single
    Private dcof() As Single
    Private x() As Double, y() As Double


End Class
End Namespace
