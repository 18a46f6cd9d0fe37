' Stores a sparse matrix as triplets: parallel arrays nR, nC and V give the row, column and value
' of each nonzero. xa holds column offsets, either supplied or built by calcXa. Constructors
' preallocate the arrays, expand given offsets into per-entry columns, or adopt given triplet
' arrays. The multiply routines accumulate V·L into rows. The report routines write 1-based
' triplets, or per-node values, to text files.
Imports System.IO

Public Class sparseMatrix
    ''' <summary>
    ''' nR, nC and V share one index per entry. xa has N+1 slots, and xa(j) counts the entries in
    ''' columns before j.
    ''' </summary>
    Public nR(), nC(), xa() As Integer
    Public V() As Double
    Public NNZ, N As Integer 'number of Non Zero elements of the matrix, and the number of elements
    ''' <summary>
    ''' Allocates zero-filled triplet arrays of length NNZ and an offset array of length N+1 for the
    ''' caller to fill.
    ''' </summary>
    Public Sub New(ByVal NNZ As Integer, ByVal N As Integer)
        Me.NNZ = NNZ
        Me.N = N
        ReDim nR(NNZ - 1), nC(NNZ - 1), V(NNZ - 1), xa(N)
    End Sub
    ''' <summary>
    ''' Builds the matrix from column offsets. N is the upper bound of xa, and each column's entries
    ''' receive that column index, so xa={0,2,3} gives nC={0,0,1}.
    ''' </summary>
    Public Sub New(ByRef xa() As Integer, ByRef Av() As Integer, ByRef Vs() As Double, ByRef NNZ As Integer, ByRef XaMode As Boolean)
        Me.xa = xa
        Me.N = xa.GetUpperBound(0)
        Me.NNZ = NNZ
        ReDim nC(NNZ - 1)
        Dim i As Integer = 0
        Dim k As Integer
        For j = 1 To xa.GetUpperBound(0)
            ' xa(j)−xa(j−1) entries belong to column j−1.
            For k = 1 To xa(j) - xa(j - 1)
                nC(i) = j - 1
                i = i + 1
            Next
        Next
        nR = Av
        V = Vs
        ' If the given arrays are longer than NNZ, ReDim Preserve replaces nR and V with versions
        ' trimmed to NNZ entries.
        If Not NNZ = nR.Count Then
            ReDim Preserve nR(NNZ - 1)
            ReDim Preserve V(NNZ - 1)
        End If
    End Sub
    ''' <summary>
    ''' Adopts the triplet arrays as given. N is one more than the larger of the last row index and
    ''' the last column index, so the final entry must carry the largest index: ni={0,2} and
    ''' nj={1,1} give N=3.
    ''' </summary>
    Public Sub New(ByRef ni() As Integer, ByRef nj() As Integer, ByRef Vs() As Double)
        nR = ni
        nC = nj
        ' With both arrays empty, N and NNZ stay 0 and V is not assigned.
        If ni.GetUpperBound(0) = -1 And nj.GetUpperBound(0) = -1 Then
            'construct empty matrix
        Else
            V = Vs
            Me.N = Math.Max(ni.Last, nj.Last) + 1
            Me.NNZ = nj.GetUpperBound(0) + 1
        End If
    End Sub
    ''' <summary>
    ''' Counts entries per column into the next slot, then takes a running sum. For nC={0,0,2} and
    ''' N=3, the counts {0,2,0,1} become {0,2,2,3}. The offsets only describe columns correctly if
    ''' nC is in ascending order.
    ''' </summary>
    Public Sub calcXa()
        ReDim xa(N)
        Dim IT As Integer
        For IT = 0 To nC.Count - 1
            xa(nC(IT) + 1) = xa(nC(IT) + 1) + 1
        Next
        For IT = 1 To xa.GetUpperBound(0)
            xa(IT) = xa(IT) + xa(IT - 1)
        Next
    End Sub
    ''' <summary>
    ''' Adds this matrix times L into b in place, row by row. b must have at least N slots, and
    ''' every V slot is visited.
    ''' </summary>
    Public Sub multiplyLandAdd(ByRef L() As Double, ByRef b() As Double)
        If Not NNZ = 0 Then
            For IT = 0 To V.GetUpperBound(0)
                b(nR(IT)) = b(nR(IT)) + V(IT) * L(nC(IT))
            Next
        End If
    End Sub
    ''' <summary>
    ''' Returns a new vector the length of L holding this matrix times L. It returns all zeros when
    ''' NNZ is 0.
    ''' </summary>
    Public Function multiplyVector(ByRef L() As Double) As Double()
        Dim A(L.GetUpperBound(0)) As Double

        If NNZ = 0 Then
            Return A 'zero vector
        Else
            For IT = 0 To V.GetUpperBound(0)
                A(nR(IT)) = A(nR(IT)) + V(IT) * L(nC(IT))
            Next
            Return A
        End If
    End Function
    Public Function multiplyScalar()
    End Function
    ''' <summary>
    ''' Writes one 1-based "row col value" line per entry to outMat.txt in the application folder,
    ''' then opens the file with its default shell handler.
    ''' </summary>
    Public Sub Report()
        Using writer As New System.IO.StreamWriter(Application.StartupPath & System.Convert.ToString("/outMat.txt")) 'write file in the app directory 
            For i = 0 To nR.GetUpperBound(0)
                writer.WriteLine(nR(i) + 1 & "  " & nC(i) + 1 & "  " & V(i))
            Next
        End Using
        System.Diagnostics.Process.Start(Application.StartupPath & System.Convert.ToString("/outMat.txt"))
    End Sub
    ''' <summary>
    ''' Treats the entries as a vector indexed by nR. Each row is mapped through
    ''' getInitialNumberingDOF. The nodes are then walked while counting their degrees of freedom
    ''' until the count equals that position, which gives node j and local index k. With 3 degrees
    ''' of freedom per node, position 4 lands on node 1 with k=1, so the value goes to dispY(1).
    ''' </summary>
    Public Sub ReportOS(ByRef femsolver As FemSolver)
        Dim dispX(femsolver.Nodes.Count - 1), dispY(femsolver.Nodes.Count - 1), dispTheta(femsolver.Nodes.Count - 1) As Double
        For i = 0 To Me.nR.GetUpperBound(0)
            Dim dof As Integer = femsolver.getInitialNumberingDOF(nR(i))
            Dim cdof As Integer = 0
            Dim brk As Boolean = False
            For j = 0 To femsolver.Nodes.Count - 1 'find what degree of freedom is
                For k = 0 To femsolver.Nodes(j).numDof - 1
                    If cdof = dof Then
                        If k = 0 Then
                            dispX(j) = V(i)
                            brk = True
                        ElseIf k = 1 Then
                            dispY(j) = V(i)
                            brk = True
                        ElseIf k = 2 Then
                            dispTheta(j) = V(i)
                            brk = True
                        End If
                    End If
                    ' cdof is incremented after the comparison, so it holds the 0-based global
                    ' position of the degree of freedom being checked.
                    cdof += 1
                    If brk Then
                        Exit For
                    End If
                Next
                If brk Then
                    Exit For
                End If
            Next
        Next
        ' Writes one line per node with its 0-based index, overwriting the same file that Report
        ' writes.
        Using writer As New System.IO.StreamWriter(Application.StartupPath & System.Convert.ToString("/outMat.txt")) 'write file in the app directory 
            For i = 0 To dispX.GetUpperBound(0)
                writer.WriteLine(i & " " & dispX(i) & " " & dispY(i) & " " & dispTheta(i))
            Next
        End Using
        System.Diagnostics.Process.Start(Application.StartupPath & System.Convert.ToString("/outMat.txt"))
    End Sub
    ''' <summary>
    ''' Writes the same 1-based triplet format as Report, but to the caller's path, and does not
    ''' open the file.
    ''' </summary>
    Public Sub RecordMatrix(ByRef url As String)
        Using writer As New System.IO.StreamWriter(url)
            For i = 0 To nR.GetUpperBound(0)
                writer.WriteLine(nR(i) + 1 & "  " & nC(i) + 1 & "  " & V(i))
            Next
        End Using
    End Sub
End Class
