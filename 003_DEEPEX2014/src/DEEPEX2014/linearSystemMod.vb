' Solves a symmetric positive definite system A·x = b by Cholesky factoring A into L·Lᵀ, then
' doing forward substitution with L and back substitution with Lᵀ. Vectors are n×1 column arrays
' indexed (i,1), and all arrays are 1-based.
Namespace DEEPEX2014
Module linearSystemMod

    Public Function CholeskyDecomposition(ByRef A, ByRef b) 'A needed to be a positive defined matrix, b needed to be a vector
        'http://www.mymathlib.com/matrix/decomposition/cholesky.html
        Dim res, L(,) As Single, sum As Single, i As Integer, k As Integer, j As Integer
        Dim LT(,) As Single, Y(,) As Single, X(,) As Single
        ReDim L(UBound(A, 1), UBound(A, 2)), LT(UBound(A, 1), UBound(A, 2))
        For i = 1 To UBound(A, 1)
            For j = 1 To UBound(A, 1)
                ' Only the lower triangle is built, row by row, so L(j,j) for j<i already exists
                ' when the off-diagonal division needs it, and A's upper part is never read. For
                ' example, A=[[4,2],[2,3]] gives L11=2, L21=2/2=1 and L22=Sqrt(3-1).
                If j > i Then Exit For
                If i = j Then
                    sum = 0
                    For k = 1 To j - 1
                        sum += L(i, k) ^ 2
                    Next k
                    ' If the value under the root is not positive, A is not positive definite; a
                    ' negative value yields NaN, which spreads through both substitutions.
                    L(i, j) = Math.Sqrt(A(i, j) - sum)
                    LT(j, i) = L(i, j)
                Else
                    sum = 0
                    For k = 1 To j - 1
                        sum += L(i, k) * L(j, k)
                    Next k
                    L(i, j) = (A(i, j) - sum) / L(j, j)
                    LT(j, i) = L(i, j)
                End If
            Next j
        Next i
        'forward solution to solve Y=L^-1*b
        Y = frontSolution(L, b)
        X = backSolution(LT, Y)
        Return X
    End Function
    Public Function frontSolution(ByRef L, ByRef b) 'solve LY=b, input L and b return Y
        Dim i As Integer, j As Integer, Y(UBound(L, 1), 1) As Single, sum As Single
        For i = 1 To UBound(L, 1)
            sum = 0
            For j = 1 To i - 1
                sum += L(i, j) * Y(j, 1)
            Next j
            Y(i, 1) = (b(i, 1) - sum) / L(i, i)
        Next i
        Return Y
    End Function
    Public Function backSolution(ByRef U, ByRef b) 'solve UX=b, input U and b, return X
        Dim i As Integer, j As Integer, X(UBound(U, 1), 1) As Single, sum As Single, idx1 As Integer, idx2 As Integer, n As Single
        n = UBound(U, 1)
        For i = 1 To n
            idx1 = n + 1 - i
            sum = 0
            For j = idx1 + 1 To n
                ' idx2 runs from n down to idx1+1, visiting the same already-solved entries as j
                ' but in reverse order; for n=3 and idx1=1, j=2 gives idx2=3 and j=3 gives idx2=2.
                idx2 = idx1 + 1 - j + n
                sum += U(idx1, idx2) * X(idx2, 1)
            Next j
            X(idx1, 1) = (b(idx1, 1) - sum) / U(idx1, idx1)
        Next i
        Return X
    End Function
End Module
End Namespace
