''' <summary>
''' Add returns Acof·A + Bcof·B by merging the two entry lists in ascending column-major key nR +
''' nC·N, with each matrix's key computed from its own N. Both inputs must already be in that order
''' and share N, and the result takes A.N. Equal keys are combined into one entry. An entry whose
''' row and column match the last one written is folded into it, so duplicates collapse. For
''' example, A = {(0,0)=1, (1,0)=2}, B = {(1,0)=3}, Acof=1 and Bcof=2 give (0,0)=1 and (1,0)=2+6=8.
''' Two empty inputs give a matrix with zero entries.
''' </summary>
Module sparsematrixOps
    Public Function Add(ByRef A As sparseMatrix, ByRef B As sparseMatrix, ByRef Acof As Double, ByRef Bcof As Double) As sparseMatrix
        'find length
        Dim Lmax As Integer = B.NNZ + A.NNZ - 1

        Dim Vr(Lmax) As Double
        Dim nRr(Lmax) As Integer
        Dim nCr(Lmax) As Integer
        Dim iA As Integer = 0
        Dim iB As Integer = 0
        Dim j As Integer = 0
        'all vector elements are already sorted, so just do a simple sort
        If A.NNZ = 0 AndAlso B.NNZ = 0 Then
            ' both empty: nothing to merge, the result has no entries
        ElseIf A.NNZ > 0 AndAlso B.NNZ > 0 AndAlso (A.nR(0) = B.nR(0) And A.nC(0) = B.nC(0)) Then
            Vr(0) = Bcof * B.V(0) + Acof * A.V(0)
            nRr(0) = B.nR(0)
            nCr(0) = B.nC(0)
            iA += 1
            iB += 1
            j += 1
        ElseIf B.NNZ = 0 OrElse (A.NNZ > 0 AndAlso A.nR(0) + A.nC(0) * A.N < B.nR(0) + B.nC(0) * B.N) Then
            Vr(0) = Acof * A.V(0)
            nRr(0) = A.nR(0)
            nCr(0) = A.nC(0)
            iA += 1
            j += 1
        Else
            Vr(0) = Bcof * B.V(0)
            nRr(0) = B.nR(0)
            nCr(0) = B.nC(0)
            iB += 1
            j += 1
        End If
        While iA < A.NNZ Or iB < B.NNZ
            If iA = A.NNZ Then
                If B.nR(iB) = nRr(j - 1) And B.nC(iB) = nCr(j - 1) Then
                    Vr(j - 1) = Vr(j - 1) + Bcof * B.V(iB)
                    iB += 1
                Else
                    Vr(j) = Bcof * B.V(iB)
                    nRr(j) = B.nR(iB)
                    nCr(j) = B.nC(iB)
                    iB += 1
                    j += 1
                End If
            ElseIf iB = B.NNZ Then
                If A.nR(iA) = nRr(j - 1) And A.nC(iA) = nCr(j - 1) Then
                    Vr(j - 1) = Vr(j - 1) + Acof * A.V(iA)
                    iA += 1
                Else
                    Vr(j) = Acof * A.V(iA)
                    nRr(j) = A.nR(iA)
                    nCr(j) = A.nC(iA)
                    iA += 1
                    j += 1
                End If
            ElseIf A.nR(iA) + A.nC(iA) * A.N = B.nR(iB) + B.nC(iB) * B.N Then
                If A.nR(iA) = nRr(j - 1) And A.nC(iA) = nCr(j - 1) Then
                    Vr(j - 1) = Vr(j - 1) + Acof * A.V(iA) + Bcof * B.V(iB)
                    iA += 1
                    iB += 1
                Else
                    Vr(j) = Acof * A.V(iA) + Bcof * B.V(iB)
                    nRr(j) = A.nR(iA)
                    nCr(j) = A.nC(iA)
                    iA += 1
                    iB += 1
                    j += 1
                End If
            ElseIf A.nR(iA) + A.nC(iA) * A.N < B.nR(iB) + B.nC(iB) * B.N Then
                If A.nR(iA) = nRr(j - 1) And A.nC(iA) = nCr(j - 1) Then
                    Vr(j - 1) = Vr(j - 1) + Acof * A.V(iA)
                    iA += 1
                Else
                    Vr(j) = Acof * A.V(iA)
                    nRr(j) = A.nR(iA)
                    nCr(j) = A.nC(iA)
                    iA += 1
                    j += 1
                End If
            Else
                If B.nR(iB) = nRr(j - 1) And B.nC(iB) = nCr(j - 1) Then
                    Vr(j - 1) = Vr(j - 1) + Bcof * B.V(iB)
                    iB += 1
                Else
                    Vr(j) = Bcof * B.V(iB)
                    nRr(j) = B.nR(iB)
                    nCr(j) = B.nC(iB)
                    iB += 1
                    j += 1
                End If
            End If
        End While
        Dim C As New sparseMatrix(j, A.N)
        For i = 0 To j - 1
            C.nR(i) = nRr(i)
            C.nC(i) = nCr(i)
            C.V(i) = Vr(i)
        Next
        Return C
    End Function
End Module
