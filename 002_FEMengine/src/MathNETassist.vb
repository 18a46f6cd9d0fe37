' Writes a dense MathNet matrix to outMat.txt in the startup folder, one space-prefixed row per
' line, then opens the file with its default program.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports System.IO

Module MathNETassist

    Sub PlotMatrix(ByRef matrix As DenseMatrix)
        Using outputfile As New StreamWriter(Application.StartupPath & Convert.ToString("/outMat.txt"))
            For i = 0 To matrix.RowCount - 1
                Dim outputLine As String = ""
                For j = 0 To matrix.ColumnCount - 1
                    ' A 2x2 matrix [[1,2],[3,4]] yields the lines " 1 2" and " 3 4".
                    outputLine &= " " & matrix(i, j)
                Next
                outputfile.WriteLine(outputLine)
            Next
        End Using
        System.Diagnostics.Process.Start(Application.StartupPath & Convert.ToString("/outMat.txt"))
    End Sub
End Module
