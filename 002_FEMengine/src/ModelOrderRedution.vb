''' <summary>
''' Reorders the model's degrees of freedom so that unrestrained DOFs of interface nodes come first
''' and every other DOF follows, and defines a linear elastic reduced element whose force is a
''' committed force plus a constant stiffness times du. renumberingRED reads FEM's nodes to fill
''' three private arrays: a flag per DOF, a forward map from original to new index, and its inverse.
''' ReducedModelElastic needs SetUpStatic before any force call. calculateforce or
''' calculateStiffnessForce then give a trial force, which update commits.
''' </summary>
Public Class ModelOrderRedution
    Public ReducedNodes As New List(Of Integer)
    Public interfaceNodes As New List(Of Integer)
    Public ReducedElements As New List(Of Integer)
    Public enabled As Boolean = False
    Public reductionMethod As Integer

    Public Const reductionmethod_staticCondensation As Integer = 0
    Public Const reductionmethod_DynamicNewmarkSbstructure As Integer = 1
    Public Const reductionmethod_inelasticANN As Integer = 2

    Public ElasticMOR As ReducedModelElastic

    ''' <summary>
    ''' Per DOF, False for an unrestrained interface DOF and True for every other DOF;
    ''' renumberingRED sets it.
    ''' </summary>
    Private binaryList() As Boolean
    ''' <summary>
    ''' Maps an original DOF index to its new index; the False DOFs of binaryList take the lowest
    ''' indices.
    ''' </summary>
    Private MappingScheme() As Integer
    ''' <summary>
    ''' Inverse of MappingScheme: maps a new index back to the original DOF index.
    ''' </summary>
    Private MappingSchemeInv() As Integer

    Public Sub AssemblereducedModel_StaticElastic(ByRef FEM As FemSolver)

    End Sub

    Public Sub renumberingRED(ByRef FEM As FemSolver)

        ' Flags each DOF of every interface node; initialDof is 1-based, so node DOF d sits at
        ' initialDof - 1 + d.
        Dim interfaceDofsbin(FEM.NDofs - 1) As Boolean
        For nres = 0 To interfaceNodes.Count - 1
            For d = 0 To FEM.Nodes(interfaceNodes(nres)).numDof - 1
                interfaceDofsbin(FEM.Nodes(interfaceNodes(nres)).initialDof - 1 + d) = True
            Next
        Next

        Dim nDofs_I As Integer = 0
        Dim counterDisp As Integer = 0
        Dim counterForce As Integer = 0

        ReDim binaryList(FEM.NDofs - 1)
        ReDim MappingScheme(FEM.NDofs - 1)
        ReDim MappingSchemeInv(FEM.NDofs - 1)

        'Create Disp Restrains Binary vector
        For nres = 0 To FEM.RestrainedNodes.Count - 1
            For d = 0 To FEM.Nodes(FEM.RestrainedNodes(nres)).numDof - 1
                ' Copies each restraint flag, so a restrained DOF becomes True even on an
                ' interface node.
                binaryList(FEM.Nodes(FEM.RestrainedNodes(nres)).initialDof - 1 + d) = FEM.Nodes(FEM.RestrainedNodes(nres)).Restrains(d)
            Next
        Next

        ' Must run after the restraint pass: it overrides any False written there for a
        ' non-interface DOF, leaving False only on unrestrained interface DOFs.
        For I = 0 To FEM.NDofs - 1
            If interfaceDofsbin(I) = False Then
                binaryList(I) = True
            End If
        Next

        ' Despite its name, nDofs_I counts the True DOFs, the ones placed after the interface
        ' block.
        For I = 0 To (binaryList.Count - 1)
            If binaryList(I) = True Then
                nDofs_I = nDofs_I + 1
            End If
        Next

        ' Stable partition: False DOFs take indices 0 to NDofs - nDofs_I - 1 in original order,
        ' and True DOFs take the rest. Example: NDofs = 4 and binaryList = T,F,F,T give nDofs_I =
        ' 2, MappingScheme = 2,0,1,3 and MappingSchemeInv = 1,2,0,3.
        For I = 0 To FEM.NDofs - 1
            If binaryList(I) = False Then
                MappingScheme(I) = counterDisp
                MappingSchemeInv(counterDisp) = I
                counterDisp = counterDisp + 1
            Else
                MappingScheme(I) = counterForce + FEM.NDofs - nDofs_I
                MappingSchemeInv(counterForce + FEM.NDofs - nDofs_I) = I
                counterForce = counterForce + 1
            End If
        Next

    End Sub

End Class
Public Class ReducedModelElastic
    Public nodesId() As Integer
    Public NodeDOFs() As Integer
    Public Kred As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix
    Public isdynamic As Boolean = False
    Public dt As Double


    'Static properties
    Public Krr As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix

    'Dynamic properties
    Public MCu_ii As Double(,)
    Public MCu_ir As Double(,)
    Public MCa_ii As Double(,)
    Public MCa_ir As Double(,)
    Public MCu_rr As Double(,)
    Public ai() As Double
    Public ui() As Double
    Public xi() As Double
    Public ar() As Double
    Public ur() As Double
    Public xr() As Double

    'Commons
    Public Fi As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix

    ''' <summary>
    ''' Holds the trial force from the last force call; it starts 6 by 1 until SetUpStatic resizes
    ''' it.
    ''' </summary>
    Public Fitemp As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(6, 1)
    ''' <summary>
    ''' Keeps Krr by reference and starts both forces at zero with ii rows; ii must match Krr's size
    ''' for the products below.
    ''' </summary>
    Public Sub SetUpStatic(ByRef ii As Integer, ByRef Krr As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        Me.Krr = Krr

        Fi = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(ii, 1)
        Fitemp = New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(ii, 1)
    End Sub
    Public Sub calculateStiffnessForce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)

        ' Hands back Krr itself rather than a copy, so the caller shares this matrix.
        Klocal = Krr
        ' Trial force = committed Fi + Krr * du, and Fi stays unchanged until update. Example: Fi
        ' = [1], Krr = [2] and du = [3] give Fin = [7]; the clone keeps Fin apart from Fitemp.
        Fitemp = Fi.Add(Krr.Multiply(du))
        Fin = Fitemp.Clone
    End Sub
    Public Sub calculateStiffness(ByRef Klocal As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)
        Klocal = Krr
    End Sub
    Public Sub calculateforce(ByRef du As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix, ByRef Fin As MathNet.Numerics.LinearAlgebra.Double.DenseMatrix)

        ' Gives the same trial force as calculateStiffnessForce, without the stiffness output.
        Fitemp = Fi.Add(Krr.Multiply(du))
        Fin = Fitemp.Clone
    End Sub
    Public Sub update()
        ' Commits the last trial force. In the example above Fi becomes [7], so a later du of [1]
        ' yields 9.
        Fi = Fitemp.Clone
    End Sub


End Class
