' Dense-matrix helpers on 1-based two-dimensional Single arrays, where ReDim allocates row and
' column 0 but nothing uses them. Each function sizes a new result from the UBound of its first
' argument and returns it, so callers chain the results (transpose, multiply, add) without sharing
' any state.
Namespace DEEPEX2014
Module MatrixMod
    Public Function MatrixRange(ByRef A, ByVal xi, ByVal xf, ByVal yi, ByVal yf)
        ' Rows xi..xf and columns yi..yf are copied into a new array starting at (1,1); for
        ' example, xi=2 and xf=3 give Nrows=2, and res(1,j) comes from A(2,...).
        Dim Nrows As Integer = xf - xi + 1, i As Integer, Ncols As Integer = yf - yi + 1, j As Integer, res(,) As Single
        ReDim res(Nrows, Ncols)
        For i = 1 To Nrows
            For j = 1 To Ncols
                res(i, j) = A(xi + i - 1, yi + j - 1)
            Next j
        Next i
        Return res
    End Function
    Public Function TransposeMatrix(ByRef A) ' real number only
        Dim oC, [oR], TrM(,) As Single, i As Integer, j As Integer
        ReDim TrM(UBound(A, 2), UBound(A, 1))
        For i = 1 To UBound(A, 1)
            For j = 1 To UBound(A, 2)
                TrM(j, i) = A(i, j)
            Next j
        Next i
        Return TrM
    End Function

    Public Function multiplyMatrix(ByRef A, ByRef B) 'real number only
        Dim row As Single = UBound(A, 1), col As Single = UBound(A, 2), col2 As Single = UBound(B, 2)
        ' The inner length comes from A's column count, so B needs at least that many rows; AB
        ' starts at zero, which the += accumulation depends on.
        Dim AB(row, col2) As Single, i As Integer, j As Integer, k As Integer
        For i = 1 To row
            For j = 1 To col2
                For k = 1 To col
                    AB(i, j) += A(i, k) * B(k, j)
                Next k
            Next j
        Next i
        Return AB
    End Function

    Public Function addMatrix(ByRef A, ByRef B) 'real number only
        Dim A3(,) As Single, i As Integer, j As Integer
        ' B must have at least A's bounds, and any extra rows or columns in B are ignored.
        ReDim A3(UBound(A, 1), UBound(A, 2))
        For i = 1 To UBound(A, 1)
            For j = 1 To UBound(A, 2)
                A3(i, j) = A(i, j) + B(i, j)
            Next j
        Next i
        Return A3
    End Function
    Public Function diffMatrix(ByRef A, ByRef B) 'real number only
        Dim diff(,) As Single, i As Integer, j As Integer
        ReDim diff(UBound(A, 1), UBound(A, 2))
        For i = 1 To UBound(A, 1)
            For j = 1 To UBound(A, 2)
                diff(i, j) = A(i, j) - B(i, j)
            Next j
        Next i
        Return diff
    End Function

End Module
End Namespace
