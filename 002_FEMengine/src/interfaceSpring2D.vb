''' <summary>
''' Joins two nodes with uncoupled springs, Kx on each node's first component and Kz on its second,
''' in a 4x4 local stiffness ordered as node i's two components followed by node j's. The force
''' methods set a trial force Fitemp = Fi + Klocal·du, and update commits it into Fi. The state line
''' round-trips through getStressStrainState and overwriteStressStrainState.
''' </summary>
Public Class interfaceSpring2D
    Inherits Element
    ''' <summary>
    ''' Fixed at four rows, one per row of the local stiffness.
    ''' </summary>
    Public Fi As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(4, 1)
    Public Fitemp As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(4, 1)
    Public Kx As Double
    Public Kz As Double


    Public Sub New(ByRef nodei As node2d, ByRef nodej As node2d, ByRef Kx As Double, ByRef Kz As Double)
        ReDim nodesId(1)
        ' NumDofs is 2 while the local arrays have 4 rows, which is NumNodes × NumDofs.
        Me.NumDofs = 2
        Me.NumNodes = 2
        nodesId(0) = nodei.nodeId
        nodesId(1) = nodej.nodeId
        Me.Kx = Kx
        Me.Kz = Kz

        Me.elementType = 5

    End Sub
    Public Overrides Sub calculateStiffnessForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)

        ' Every row sums to zero, so moving both nodes equally produces no force and only relative
        ' displacement is resisted.
        Klocal(0, 0) = Kx
        Klocal(0, 1) = 0
        Klocal(0, 2) = -Kx
        Klocal(0, 3) = 0
        Klocal(1, 0) = 0
        Klocal(1, 1) = Kz
        Klocal(1, 2) = 0
        Klocal(1, 3) = -Kz
        Klocal(2, 0) = -Kx
        Klocal(2, 1) = 0
        Klocal(2, 2) = Kx
        Klocal(2, 3) = 0
        Klocal(3, 0) = 0
        Klocal(3, 1) = -Kz
        Klocal(3, 2) = 0
        Klocal(3, 3) = Kz

        ' For example, Kx=100, Fi=0 and du=(0.01,0,0.02,0) give Fitemp=(-1,0,1,0), equal and
        ' opposite forces on the two nodes. du must be 4x1.
        Me.Fitemp = Me.Fi.Add(Klocal.Multiply(du))
        Fin = Fitemp.Clone
    End Sub
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        ' The springs are linear, so the elastic and trial calculations are the same.
        calculateStiffnessForce(du, Klocal, Fin)
    End Sub
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        Klocal(0, 0) = Kx
        Klocal(0, 1) = 0
        Klocal(0, 2) = -Kx
        Klocal(0, 3) = 0
        Klocal(1, 0) = 0
        Klocal(1, 1) = Kz
        Klocal(1, 2) = 0
        Klocal(1, 3) = -Kz
        Klocal(2, 0) = -Kx
        Klocal(2, 1) = 0
        Klocal(2, 2) = Kx
        Klocal(2, 3) = 0
        Klocal(3, 0) = 0
        Klocal(3, 1) = -Kz
        Klocal(3, 2) = 0
        Klocal(3, 3) = Kz

    End Sub

    Public Overrides Sub calculateForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        ' Builds its own matrix so the caller needs no Klocal; the force matches
        ' calculateStiffnessForce.
        Dim Klocal = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(4, 4)
        Klocal(0, 0) = Kx
        Klocal(0, 1) = 0
        Klocal(0, 2) = -Kx
        Klocal(0, 3) = 0
        Klocal(1, 0) = 0
        Klocal(1, 1) = Kz
        Klocal(1, 2) = 0
        Klocal(1, 3) = -Kz
        Klocal(2, 0) = -Kx
        Klocal(2, 1) = 0
        Klocal(2, 2) = Kx
        Klocal(2, 3) = 0
        Klocal(3, 0) = 0
        Klocal(3, 1) = -Kz
        Klocal(3, 2) = 0
        Klocal(3, 3) = Kz

        Me.Fitemp = Me.Fi.Add(Klocal.Multiply(du))
        Fin = Fitemp.Clone
    End Sub


    'Update function
    Public Overrides Sub update()
        ' The committed force becomes the base that later increments du are added to.
        Me.Fi = Me.Fitemp.Clone
    End Sub

    Public Overrides Sub getStress(outputfile, i)
        Dim M = Me.Fi
        Dim colstring = ""
        For h As Integer = 1 To M.RowCount
            colstring = colstring & " " & M(h - 1, 0)
        Next
        ' Writes the index plus one and the four components, which is the layout
        ' overwriteStressStrainState parses.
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
        ' A second token of "No" keeps the current force; otherwise four values are loaded into Fi
        ' and Fitemp alike.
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
