' Dense matrix helpers on zero-based two-dimensional arrays, received late-bound as Object:
' scaling, transposing, multiplying, adding and subtracting. Each helper reads its inputs, sizes a
' new Double array from their upper bounds, and returns that array. The two ReportArray overloads
' write a matrix to a text file in the startup folder, one row per line, then open that file with
' the system's default handler.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics.Data.Matlab
Imports MathNet.Numerics.Data
Imports MathNet.Numerics.Providers
Imports System.Numerics

Imports System.IO

Partial Module LinearAlgebra




    Public Function multiplyConstant(cn, ByRef B) As Object



        Dim mtarix_(UBound(B, 1), UBound(B, 2)) As Double

        For i = 0 To UBound(B, 1)
            For j = 0 To UBound(B, 2)
                mtarix_(i, j) = cn * B(i, j)
            Next
        Next

        multiplyConstant = mtarix_
    End Function
    ''' <summary>
    ''' The result's bounds are swapped, so a 2x3 input with bounds (1,2) yields a 3x2 array with
    ''' bounds (2,1).
    ''' </summary>
    Public Function TransposeMatrix(ByRef A) As Object

        Dim mtarix_(UBound(A, 2), UBound(A, 1)) As Double
        For i = 0 To UBound(A, 1)
            For j = 0 To UBound(A, 2)

                mtarix_(j, i) = A(i, j)
            Next
        Next

        TransposeMatrix = mtarix_

    End Function

    ''' <summary>
    ''' B must have at least m+1 rows. For example, a 2x3 times 3x4 product gives n=1, m=2, k=3 and
    ''' a 2x4 result.
    ''' </summary>
    Public Function multiplyMatrix(ByRef A, ByRef B) As Object
        Dim n, m, k As Integer

        n = UBound(A, 1)
        m = UBound(A, 2)
        k = UBound(B, 2)

        Dim mtarix_(n, k) As Double

        For i = 0 To n
            For l = 0 To k

                For j = 0 To m
                    ' The sum depends on a newly declared Double array starting at zero.
                    mtarix_(i, l) = mtarix_(i, l) + A(i, j) * B(j, l)
                Next
                Next
        Next

        multiplyMatrix = mtarix_
    End Function

    ''' <summary>
    ''' The result is sized from A only, so B must be at least as large in both dimensions.
    ''' </summary>
    Public Function addMatrix(ByRef A, ByRef B) As Object




        Dim interItem(UBound(A, 1), UBound(A, 2)) As Double

        For ii = 0 To UBound(A, 1)
            For jj = 0 To UBound(A, 2)
                interItem(ii, jj) = A(ii, jj) + B(ii, jj)
            Next
        Next

        addMatrix = interItem
    End Function
    Public Function diffMatrix(ByRef A, ByRef B) As Object

        Dim interItem(UBound(A, 1), UBound(A, 2)) As Double

        For ii = 0 To UBound(A, 1)
            For jj = 0 To UBound(A, 2)
                interItem(ii, jj) = A(ii, jj) - B(ii, jj)
            Next
        Next

        diffMatrix = interItem
    End Function

    Public Sub ReportArray(ByRef Aij As DenseMatrix)

        ' Both overloads write to the same file and overwrite it, so each report replaces the
        ' previous one.
        Using writer As StreamWriter = New StreamWriter(
                                    Application.StartupPath + Convert.ToString("/outExam.txt"))

            For i = 0 To Aij.RowCount - 1
                ' Each row starts with two spaces, since every value gets a leading space.
                Dim str = " "
                For j = 0 To Aij.ColumnCount - 1
                    str = str & " " & Aij(i, j)
                Next
                writer.WriteLine(str)
            Next
        End Using
        Dim psi = Process.Start(
                        Application.StartupPath + Convert.ToString("/outExam.txt"))

    End Sub


    Public Sub ReportArray(ByRef Aij As Double(,))

        Using writer As StreamWriter = New StreamWriter(
                                    Application.StartupPath + Convert.ToString("/outExam.txt"))

            For i = 0 To Aij.GetUpperBound(0)
                Dim str = " "
                For j = 0 To Aij.GetUpperBound(1)
                    str = str & " " & Aij(i, j)
                Next
                writer.WriteLine(str)
            Next
        End Using
        Dim psi = Process.Start(
                        Application.StartupPath + Convert.ToString("/outExam.txt"))

    End Sub


End Module
