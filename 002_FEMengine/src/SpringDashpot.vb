''' <summary>
''' Models a one-node spring and dashpot acting independently on each degree of freedom, with
''' per-DOF stiffness K and damping C. The force methods set a trial force Fitemp = Fi + K·du and
''' return a copy, and update commits Fitemp into Fi. Damping is read entry by entry as a diagonal
''' matrix, and Fi round-trips through one text line.
''' </summary>
Public Class SpringDashpot
    Inherits Element
    ''' <summary>
    ''' These are the caller's arrays, not copies, because arrays are reference types. Both need at
    ''' least NumDofs entries.
    ''' </summary>
    Public K() As Double
    Public C() As Double
    Public Ui As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 1)
    Public Utemp As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 1)
    ''' <summary>
    ''' These are the committed and trial force vectors; the constructor reallocates both to NumDofs
    ''' rows.
    ''' </summary>
    Public Fi As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 1)
    Public Fitemp As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(3, 1)

    Public Sub New(ByRef nodei As node2d, ByRef onlydynamic As Boolean, ByRef K() As Double, ByRef C() As Double)
        ReDim nodesId(0)
        Me.NumDofs = nodei.numDof
        Me.NumNodes = 1
        nodesId(0) = nodei.nodeId
        Me.elementType = 7
        Me.OnlyDynamic = onlydynamic
        Me.K = K
        Me.C = C
        Ui = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(Me.NumDofs, 1)
        Utemp = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(Me.NumDofs, 1)
        Fi = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(Me.NumDofs, 1)
        Fitemp = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(Me.NumDofs, 1)
    End Sub

    ''' <summary>
    ''' Only the committed vector changes, and Fitemp keeps its old value until the next force
    ''' calculation. The array may not be longer than NumDofs.
    ''' </summary>
    Public Overrides Sub UpdateFi(ByRef Fi() As Double)
        For i = 0 To Fi.GetUpperBound(0)
            Me.Fi(i, 0) = Fi(i)
        Next
    End Sub

    ''' <summary>
    ''' Each DOF acts alone, e.g. K(0)=1000, Fi(0)=5 and du(0)=0.01 give Fitemp(0)=15. Only the
    ''' diagonal of Klocal is written, so its off-diagonal entries keep what the caller passed in.
    ''' The copy returned in Fin stays unaffected by later changes to Fitemp.
    ''' </summary>
    Public Overrides Sub calculateStiffnessForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        For i = 0 To Me.NumDofs - 1
            Me.Fitemp(i, 0) = Me.Fi(i, 0) + Me.K(i) * du(i, 0)
            Klocal(i, i) = K(i)
        Next

        Fin = Fitemp.Clone
    End Sub

    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        For i = 0 To Me.NumDofs - 1
            Me.Fitemp(i, 0) = Me.Fi(i, 0) + Me.K(i) * du(i, 0)
            Klocal(i, i) = K(i)
        Next

        Fin = Fitemp.Clone
    End Sub

    Public Overrides Function getDampingMatrix(ByVal i As Integer, ByVal j As Integer) As Double
        If i = j Then
            Return Me.C(i)
        Else
            Return 0
        End If
    End Function
    Public Overrides Sub calculateForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        Dim Klocal As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(Me.NumDofs, Me.NumDofs)
        For i = 0 To Me.NumDofs - 1
            Me.Fitemp(i, 0) = Me.Fi(i, 0) + Me.K(i) * du(i, 0)
            Klocal(i, i) = K(i)
        Next

        Fin = Fitemp.Clone
    End Sub
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        For i = 0 To Me.NumDofs - 1
            Klocal(i, i) = K(i)
        Next
    End Sub
    'Update function
    Public Overrides Sub update()
        ' Calling this twice without a new force calculation leaves Fi unchanged.
        Me.Fi = Me.Fitemp.Clone

    End Sub

    Public Overrides Sub getStress(outputfile, i)
        Dim M = Me.Fi
        Dim colstring = ""
        For h As Integer = 1 To M.RowCount
            colstring = colstring & " " & M(h - 1, 0)
        Next
        ' The line holds the index plus one and then each component. The leading space in
        ' colstring produces a double space, which the reader's RemoveEmptyEntries discards.
        outputfile.WriteLine((i + 1 & " " & colstring))
    End Sub
    Public Overrides Sub getStressStrainState(outputfile, i)
        Dim colstring = ""
        For h As Integer = 1 To Me.Fi.RowCount
            colstring = colstring & " " & Me.Fi(h - 1, 0)
        Next
        outputfile.WriteLine((i + 1 & " " & colstring))
    End Sub

    Public Overrides Sub overwriteStressStrainState(ByRef sr As System.IO.StreamReader)

        Dim st = sr.ReadLine.Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
        ' Token 0 is the index. A second token of "No" keeps the stored force; otherwise tokens 1
        ' to RowCount fill both Fi and Fitemp, so the trial state matches the restored one.
        If st(1) = "No" Then
            ' Do nothing 
        Else

            For j = 1 To Me.Fi.RowCount
                Me.Fi(j - 1, 0) = CDbl(st(j))
                Me.Fitemp(j - 1, 0) = Me.Fi(j - 1, 0)
            Next
        End If

    End Sub
End Class
