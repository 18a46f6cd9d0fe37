Imports System.Runtime.InteropServices
Module pardiSolvers
    ''' <summary>
    ''' Arrays cross as SafeArrays by reference, so the native side may write results back into
    ''' them. The integer return is the native status, and SetLastError lets callers read
    ''' Marshal.GetLastWin32Error.
    ''' </summary>
    ''' The native pardFun.dll (Pardiso) is not to be had here; the CSparse package serves the
    ''' same calls. The matrix is the upper triangle of a symmetric one in one-based CSR. mode 0
    ''' factorizes and solves, 1 solves with the factors kept for ptSafe, 2 releases them.
    Private ReadOnly factors As New Dictionary(Of Int64(), CSparse.Double.Factorization.SparseLU)
    Public Function PardiSolveSymm(ByRef rhsSafe As Double(), ByRef xSafe As Double(), ByRef aSafe As Double(), ByRef iaSafe As Int64(), ByRef jaSafe As Int64(), ByRef ptSafe As Int64(), ByVal N As Int64, mode As Integer) As Integer
        SyncLock factors
            If mode = 2 Then
                factors.Remove(ptSafe)
                Return 0
            End If
            If mode = 0 OrElse Not factors.ContainsKey(ptSafe) Then
                Dim A As New CSparse.Storage.CoordinateStorage(Of Double)(CInt(N), CInt(N), 2 * aSafe.Length)
                For r = 0 To CInt(N) - 1
                    For k = CInt(iaSafe(r)) - 1 To CInt(iaSafe(r + 1)) - 2
                        Dim c As Integer = CInt(jaSafe(k)) - 1
                        A.At(r, c, aSafe(k))
                        If c <> r Then A.At(c, r, aSafe(k))
                    Next
                Next
                factors(ptSafe) = CSparse.Double.Factorization.SparseLU.Create(CSparse.Double.SparseMatrix.OfIndexed(A), CSparse.ColumnOrdering.MinimumDegreeAtPlusA, 1.0)
            End If
            factors(ptSafe).Solve(rhsSafe.Take(CInt(N)).ToArray(), xSafe)
        End SyncLock
        Return 0
    End Function

    ''' <summary>
    ''' Takes separate row and column counts, unlike the single N of the symmetric solver.
    ''' </summary>
    ''' Least squares solve of the zero-based CSR matrix (iaSafe row pointers, jaSafe columns)
    ''' against bSafe, by a dense QR of MathNet; xSafe gets one value per column.
    Public Function QRfactorMKL(ByRef bSafe As Double(), ByRef xSafe As Double(), ByRef aSafe As Double(), ByRef iaSafe As Int64(), ByRef jaSafe As Int64(), ByVal Nrows As Int64, ByVal Ncol As Int64) As Integer
        Dim rows As Integer = iaSafe.Length - 1
        Dim cols As Integer = xSafe.Length
        Dim W As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(rows, cols)
        For r = 0 To rows - 1
            For k = CInt(iaSafe(r)) To CInt(iaSafe(r + 1)) - 1
                W(r, CInt(jaSafe(k))) = aSafe(k)
            Next
        Next
        Dim x = W.QR().Solve(MathNet.Numerics.LinearAlgebra.Double.DenseVector.OfArray(bSafe.Take(rows).ToArray()))
        For j = 0 To cols - 1
            xSafe(j) = x(j)
        Next
        Return 0
    End Function
End Module
