' Wraps a sparse symmetric system held as ia/ja/a arrays and hands it, with a persistent 64-entry
' handle array, to pardiSolvers.PardiSolveSymm. FactorizationAndSolve, Solve and ReleaseMemory
' differ only in the last argument (0, 1, 2) and in how they set FactorizationComplete, so the
' usual order is factorize once, solve as often as needed, then release. The report methods dump
' the arrays or a vector to text files in the startup folder and open them.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics.LinearAlgebra.Complex
Imports MathNet.Numerics.LinearAlgebra.Factorization
Imports MathNet.Numerics
Imports System
Imports System.IO

Public Class MatrixPardiso

    Dim N As Long
    ''' <summary>
    ''' Passed by every solver call, so anything the solver keeps in it carries from one phase to
    ''' the next for the life of this object.
    ''' </summary>
    Dim ptSafe(63) As Long
    Dim ia(), ja() As Long
    Dim a() As Double
    Public FactorizationComplete As Boolean = False
    ''' <summary>
    ''' Arrays are reference types, so the fields point at the caller's arrays, and later changes by
    ''' the caller are seen by the next solver call.
    ''' </summary>
    Public Sub New(ByRef ia As Int64(), ByRef ja As Int64(), ByRef a() As Double, ByRef N As Int64)
        Me.ia = ia
        Me.ja = ja
        Me.a = a
        Me.N = N
    End Sub

    Sub FactorizationAndSolve(ByRef b() As Double, ByRef x() As Double)
        Dim error_code As Integer = pardiSolvers.PardiSolveSymm(b, x, a, ia, ja, ptSafe, N, 0)
        If error_code <> 0 Then
            MsgBox(" MKL linear solver error Ax=b :" & error_code)
        End If
        ' The flag is set once the call returns; a nonzero code only shows a message box and
        ' nothing is thrown.
        FactorizationComplete = True
    End Sub
    Function Solve(ByRef b() As Double, ByRef x() As Double) As Integer
        Dim error_code As Integer = pardiSolvers.PardiSolveSymm(b, x, a, ia, ja, ptSafe, N, 1)
        If error_code <> 0 Then
            MsgBox("MKL Pardiso linear solver error Ax=b :" & error_code)
        End If
        ' Unlike the other two phases, the code is returned so the caller can react to a failed
        ' solve.
        Return error_code
    End Function
    Sub ReleaseMemory(ByRef b() As Double, ByRef x() As Double)
        Dim error_code As Integer = pardiSolvers.PardiSolveSymm(b, x, a, ia, ja, ptSafe, N, 2)
        If error_code <> 0 Then
            MsgBox("MKL Pardiso linear solver error Ax=b :" & error_code)
        End If
        FactorizationComplete = False
    End Sub
    Sub Report()

        ' Gives each stored entry the number of the ia interval it falls in: with ia = {1,3,4},
        ' entries 0 and 1 get 1 and entry 2 gets 2, so each output line is the ja entry, that
        ' number and the value.
        Dim ja_compl(ja.GetUpperBound(0)) As Int64
        Dim index_ja As Integer = 0
        For i = 1 To ia.GetUpperBound(0)
            For j = 1 To CInt(ia(i) - ia(i - 1))
                ja_compl(index_ja) = i
                index_ja += 1
            Next
        Next
        Using outputfile As New StreamWriter(Application.StartupPath & Convert.ToString("/outMat.txt"))
            For i = 0 To ja.GetUpperBound(0)
                Dim outputLine As String = ja(i) & " " & ja_compl(i) & " " & a(i)
                outputfile.WriteLine(outputLine)
            Next
        End Using
        System.Diagnostics.Process.Start(Application.StartupPath & Convert.ToString("/outMat.txt"))
    End Sub
    Sub ReportVector(ByRef V As Double())
        Using outputfile As New StreamWriter(Application.StartupPath & Convert.ToString("/outV.txt"))
            For i = 0 To V.GetUpperBound(0)
                outputfile.WriteLine(V(i))
            Next
        End Using
        System.Diagnostics.Process.Start(Application.StartupPath & Convert.ToString("/outV.txt"))
    End Sub

    Sub ReportSymmType()
        ' Writes ia, ja and a to three separate files, one value per line, opening each after it
        ' is closed.
        Using outputfile As New StreamWriter(Application.StartupPath & Convert.ToString("/outMatia.txt"))
            For i = 0 To ia.GetUpperBound(0)
                outputfile.WriteLine(ia(i))
            Next
        End Using
        System.Diagnostics.Process.Start(Application.StartupPath & Convert.ToString("/outMatia.txt"))

        Using outputfile As New StreamWriter(Application.StartupPath & Convert.ToString("/outMatja.txt"))
            For i = 0 To ja.GetUpperBound(0)
                outputfile.WriteLine(ja(i))
            Next
        End Using
        System.Diagnostics.Process.Start(Application.StartupPath & Convert.ToString("/outMatja.txt"))

        Using outputfile As New StreamWriter(Application.StartupPath & Convert.ToString("/outMata.txt"))
            For i = 0 To a.GetUpperBound(0)
                outputfile.WriteLine(a(i))
            Next
        End Using
        System.Diagnostics.Process.Start(Application.StartupPath & Convert.ToString("/outMata.txt"))
    End Sub

End Class
