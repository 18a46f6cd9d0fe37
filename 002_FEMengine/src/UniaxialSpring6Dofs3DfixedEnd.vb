''' <summary>
''' Models a spring on a single node with six uncoupled DOFs, each driven by its own uniaxialLaw.
''' Stiffness goes only on the diagonal, and each force entry comes from its own law. The calculate
''' methods produce trial values from du, and update tells every law to commit, so a step's
''' calculations come before update. getStress writes one line of six forces per element.
''' </summary>
Public Class UniaxialSpring6Dofs3DfixedEnd : Inherits Element
    Public UniaxialLaws(5) As uniaxialLaw
    Public Fitemp As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(6, 1)
    Public T As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(6, 6)

    Public Sub New(ByRef nodei As node2d, ByRef uniaxLaws() As uniaxialLaw)
        MyBase.New()

        ReDim nodesId(0)
        NumDofs = 6
        NumNodes = 1

        ' Stores the caller's array itself; the loops index entries 0 to 5, so the array needs at
        ' least six laws.
        UniaxialLaws = uniaxLaws
        nodesId(0) = nodei.nodeId

    End Sub

    Public Overrides Sub calculateStiffnessForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        ' Only diagonal entries are written, so off-diagonal entries of Klocal keep whatever the
        ' caller passed. DOF i's tangent depends only on du(i, 0).
        Klocal(0, 0) = UniaxialLaws(0).getK(du(0, 0))
        Klocal(1, 1) = UniaxialLaws(1).getK(du(1, 0))
        Klocal(2, 2) = UniaxialLaws(2).getK(du(2, 0))
        Klocal(3, 3) = UniaxialLaws(3).getK(du(3, 0))
        Klocal(4, 4) = UniaxialLaws(4).getK(du(4, 0))
        Klocal(5, 5) = UniaxialLaws(5).getK(du(5, 0))

        For i = 0 To 5
            Fitemp(i, 0) = UniaxialLaws(i).getF(du(i, 0))
        Next

        ' The clone keeps the caller's Fin separate from Fitemp, which the next call overwrites.
        Fin = Fitemp.Clone

    End Sub
    Public Overrides Sub calculateStiffnessForceElastic(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        ' In the elastic variant, stiffness comes from getKel independent of du, while the force
        ' still comes from getF(du).
        Klocal(0, 0) = UniaxialLaws(0).getKel
        Klocal(1, 1) = UniaxialLaws(1).getKel
        Klocal(2, 2) = UniaxialLaws(2).getKel
        Klocal(3, 3) = UniaxialLaws(3).getKel
        Klocal(4, 4) = UniaxialLaws(4).getKel
        Klocal(5, 5) = UniaxialLaws(5).getKel

        For i = 0 To 5
            Fitemp(i, 0) = UniaxialLaws(i).getF(du(i, 0))
        Next

        Fin = Fitemp.Clone


    End Sub
    ''' <summary>
    ''' Writes only the elastic diagonal and computes no force.
    ''' </summary>
    Public Overrides Sub calculateStiffnessElastic(ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        Klocal(0, 0) = UniaxialLaws(0).getKel
        Klocal(1, 1) = UniaxialLaws(1).getKel
        Klocal(2, 2) = UniaxialLaws(2).getKel
        Klocal(3, 3) = UniaxialLaws(3).getKel
        Klocal(4, 4) = UniaxialLaws(4).getKel
        Klocal(5, 5) = UniaxialLaws(5).getKel
    End Sub
    Public Overrides Sub calculateForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        For i = 0 To 5
            Fitemp(i, 0) = UniaxialLaws(i).getF(du(i, 0))
        Next

        Fin = Fitemp.Clone
    End Sub

    Public Overrides Sub update()
        For i = 0 To 5
            UniaxialLaws(i).update()
        Next

    End Sub

    Public Overrides Sub getStress(outputfile As Object, i As Object)
        Dim sig As Double(,) = New Double(5, 0) {}
        For ir = 0 To 5
            ' Each law is evaluated with a zero argument.
            sig(ir, 0) = UniaxialLaws(ir).getF(0.0)
        Next

        Dim msg As String = ""
        For ir = 1 To 6
            msg &= " " & sig(ir - 1, 0)
        Next

        ' Writes the 1-based element number, then six space-separated forces; outputfile is
        ' late-bound and must provide WriteLine.
        outputfile.WriteLine(i + 1 & " " & msg)
    End Sub
    Public Overrides Sub getStressStrainState(outputfile As Object, i As Object)

    End Sub
    Public Overrides Sub overwriteStressStrainState(ByRef sr As IO.StreamReader)

    End Sub


End Class
