' Assembles the global stiffness of the active elements into compressed sparse row (CSR) arrays
' over the free equations, solves the system with SuperLU, and drives the incremental update of
' the displacement vector. Each assembly routine maps element node DoFs through MappingScheme to
' equation numbers and redirects slaved DoFs to their master's equation. It drops equations
' numbered NfreeDofs or higher, then sorts each row by column and merges duplicate columns into
' xa/Av/Vs. The residual is the load vector minus the summed internal forces. createGlobalF
' recomputes those forces for the line search and for du_error. Helper routines apply staged
' imposed displacements and stress states, scale trial increments, and read a solution file back
' into the DoF vectors.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics.LinearAlgebra.Factorization
Imports MathNet.Numerics.LinearAlgebra.Solvers

Partial Public Class FemSolver
#Region "variables"
    'Structures

    'System variables

#End Region


    ''' <summary>
    ''' Runs one iteration: assembles the stiffness and internal force at du and returns the
    ''' residual norm in tolerance. Only when that norm exceeds SolverAcceptanceTolerance does it
    ''' solve for a correction, backtrack it and add it to du. Otherwise nothing is solved, and each
    ''' active element's update is called instead.
    ''' </summary>
    Sub dynamicStorageCSRassemblyLSS(ByRef du() As Double,
                                     ByRef loadvector() As Double,
                                     ByRef tolerance As Double, ByVal SolverAcceptanceTolerance As Double)

        ' Multiplies every residual entry; at 1.0 the residual is load minus internal force
        ' unchanged.
        Dim scaling As Double = 1.0
        Dim StartTime As Date = Now

#Region "Declaration"
        'Declaration of variables
        Dim i As Integer, j As Integer, Ntr As Integer, Ndof As Integer
        Dim nnz As Integer
        'Storages
        Dim cordex_sparse() As List(Of Int32)
        Dim coef_sparse() As List(Of Double)
        Dim b() As Double
#End Region

#Region "initialization"
        ' One list pair per free equation; column indices and values are appended unsorted and
        ' with repeats during assembly, and merged only when the CSR is built.
        ReDim cordex_sparse(NfreeDofs - 1)
        ReDim coef_sparse(NfreeDofs - 1)
        ReDim b(NfreeDofs - 1)
        For j = 0 To cordex_sparse.Length - 1
            cordex_sparse(j) = New List(Of Int32)
            coef_sparse(j) = New List(Of Double)
        Next
#End Region

#Region "Assembly"
        'Assembly
        StartTime = Now
        For j = 0 To elements.Count - 1
            If (elements(j).isElementOn = True) Then
                Ndof = elements(j).NumDofs
                Ntr = elements(j).NumNodes
                Dim totalNdofs As Integer = Ntr * Ndof
                ' ix holds the equation number of each element DoF, ordered node by node with Ndof
                ' entries per node.
                Dim ix(totalNdofs - 1) As Integer
                Dim nodeIndex As Integer

                'Create displacements in S.Freedom
                Dim dispF As DenseMatrix = DenseMatrix.Create(totalNdofs, 1, 0.0)
                For jk = 0 To elements(j).NumNodes - 1
                    ' nodesId and initialDof are both 1-based, so each is shifted down; nodeIndex
                    ' is the position of the node's first DoF in du.
                    nodeIndex = Nodes(elements(j).nodesId(jk) - 1).initialDof - 1 'in renumbered
                    For i = 0 To Ndof - 1
                        ' For a 2-DoF element whose second node starts at du index 10, entries 2
                        ' and 3 of ix get MappingScheme(10) and MappingScheme(11).
                        ix(Ndof * (jk) + i) = MappingScheme(nodeIndex + i)
                        dispF(Ndof * (jk) + i, 0) = du(nodeIndex + i) 'Displacements in renumbered
                    Next i
                Next jk

                'Slaving in "MappingScheme" sense
                For i = 0 To totalNdofs - 1
                    ' SlavingMap is indexed by unrenumbered DoF and holds -1 for an independent
                    ' DoF, otherwise the index of its master; a slaved entry is redirected to the
                    ' master's equation so its stiffness and force sum into the master row.
                    If SlavingMap(MappingSchemeInv(ix(i))) <> -1 Then
                        ix(i) = MappingScheme(SlavingMap(MappingSchemeInv(ix(i))))
                    End If
                Next i

                Dim stiff As DenseMatrix = DenseMatrix.Create(totalNdofs, totalNdofs, 0.0)
                Dim f_int As DenseMatrix = DenseMatrix.Create(totalNdofs, 1, 0.0)
                ' Krylov's (2) fallback, Newton with line search, takes the tangent as 0 does
                Select Case SolverAlgorithm
                    Case 0, 2
                        elements(j).calculateStiffnessForce(dispF, stiff, f_int)
                    ' Value 1 calls the elastic variant; a SolverAlgorithm value other than 0, 1
                    ' or 2 leaves stiff and f_int at zero, so the element contributes nothing.
                    Case 1
                        elements(j).calculateStiffnessForceElastic(dispF, stiff, f_int)
                End Select
                For i = 0 To totalNdofs - 1
                    ' Equation numbers of NfreeDofs or more are constrained and dropped, so only
                    ' the free-free block and free forces are assembled.
                    If (ix(i) < NfreeDofs) Then
                        'create the stiffness matrix  load vector
                        For ii = 0 To totalNdofs - 1
                            If (ix(ii) < NfreeDofs) Then
                                cordex_sparse(ix(i)).Add(ix(ii))
                                ' Row ix(i) gets column ix(ii) with value stiff(ii, i), so the
                                ' element matrix is read transposed; for a symmetric element
                                ' matrix this is the same entry.
                                coef_sparse(ix(i)).Add(stiff(ii, i))
                            End If
                        Next ii
                        b(ix(i)) = b(ix(i)) + f_int(i, 0)
                    End If
                Next i
            End If
        Next j
        Me.TimeAssembly = Now.Subtract(StartTime).TotalSeconds
#End Region

#Region "Redefine Load Vector"
        'Create the final load vector
        StartTime = Now
        For i = 0 To NfreeDofs - 1
            ' Residual over the free equations; its Euclidean norm becomes the returned tolerance
            ' and is also the bound the line search must reach.
            b(i) = scaling * (loadvector(i) - b(i))
        Next
        tolerance = 0.0
        For i = 0 To NfreeDofs - 1
            tolerance = tolerance + b(i) ^ 2
        Next
        tolerance = Math.Sqrt(tolerance)
#End Region

#Region "solver"
        If tolerance > SolverAcceptanceTolerance Then

#Region "Create Matrix"
            'Create the final sparsed matrix in CSR for NfreeDofs
            For i = 1 To NfreeDofs
                ' This count includes repeated columns, so Av and Vs are sized to an upper bound;
                ' the merged count is read back from xa afterwards.
                nnz = nnz + cordex_sparse(i - 1).Count
            Next
            Dim xa(NfreeDofs) As Integer
            Dim Av(nnz - 1) As Integer
            Dim Vs(nnz - 1) As Double
            'InsertionSort the matrixes : add diagonal
            For j = 0 To NfreeDofs - 1
                ' Insertion sort of each row by column, moving each value with its column; e.g.
                ' columns [5, 2, 5] become [2, 5, 5], leaving equal columns adjacent for the
                ' merge.
                For i = 1 To cordex_sparse(j).Count - 1
                    Dim index_ As Integer = cordex_sparse(j)(i)
                    Dim tmpval As Double = coef_sparse(j)(i)
                    Dim k As Integer = i - 1
                    While (k >= 0 AndAlso cordex_sparse(j)(k) > index_)
                        cordex_sparse(j)(k + 1) = cordex_sparse(j)(k)
                        coef_sparse(j)(k + 1) = coef_sparse(j)(k)
                        k = k - 1
                    End While
                    cordex_sparse(j)(k + 1) = index_
                    coef_sparse(j)(k + 1) = tmpval
                Next i
            Next j

            ' counter is the index of the last written CSR entry, so counter + 1 is the number
            ' stored so far; xa(0) stays 0 from array creation.
            Dim counter As Int64 = -1
            'Create the CSR
            For j = 0 To NfreeDofs - 1
                ' A free DoF that no active element reaches has an empty row. Its node DoF is
                ' shown to the user and the row is stored with no entries.
                If cordex_sparse(j).Count = 0 Then
                    MsgBox(RenumberedDOFtoNodeDOF(j))
                    xa(j + 1) = counter + 1
                    Continue For
                End If
                counter += 1
                Av(counter) = cordex_sparse(j)(0)
                Vs(counter) = coef_sparse(j)(0)
                For i = 1 To cordex_sparse(j).Count - 1
                    ' Since the row is sorted, a column equal to the previous one is summed into
                    ' the current entry; e.g. columns [2, 5, 5] with values [a, b, c] store
                    ' columns [2, 5] and values [a, b + c].
                    If cordex_sparse(j)(i) = cordex_sparse(j)(i - 1) Then
                        Vs(counter) += coef_sparse(j)(i)
                    Else
                        counter += 1
                        Av(counter) = cordex_sparse(j)(i)
                        Vs(counter) = coef_sparse(j)(i)
                    End If
                Next i
                ' Row j occupies Av/Vs positions xa(j) through xa(j + 1) - 1.
                xa(j + 1) = counter + 1
            Next j
            ' nnz becomes the merged count, which SuperLUsolve receives with the arrays.
            nnz = xa(xa.Count - 1)
            Me.TimeMatrixCreation = Now.Subtract(StartTime).TotalSeconds
#End Region

#Region "solveSystem"
            StartTime = Now
            ' dup is the trial increment over all DoFs; dspr holds the solved increment in
            ' unrenumbered order.
            Dim dup(NDofs - 1) As Double
            Dim dspr(NDofs - 1) As Double
            ' A copy of the residual is handed to the solver so b keeps it; after the call bb is
            ' read as the solution over the free equations.
            Dim bb(NfreeDofs - 1) As Double
            For i = 0 To NfreeDofs - 1
                bb(i) = b(i)
            Next i

            'Solve the system via SuperLU
            Solvers.SuperLUsolve(Vs, bb, Av, xa, nnz, NfreeDofs)

            'We have now the spring displacements: dspr in the free dofs of mapping scheme (Unrenumbered)
            'First create displacements of free dofs of mapping scheme
            'Reverse mapping of b to Unrenumbered
            For i = 0 To NfreeDofs - 1
                ' Returns the solution to unrenumbered DoF order; constrained DoFs keep 0 in dspr.
                dspr(MappingSchemeInv(i)) = bb(i)
            Next i
            Me.TimeSolver = Now.Subtract(StartTime).TotalSeconds
            StartTime = Now
            'Add spring displacements to displacements du
            For i = 0 To NDofs - 1
                ' A slaved DoF takes its master's increment, so slave and master move together.
                If SlavingMap(i) <> -1 Then
                    dup(i) += dspr(SlavingMap(i))
                Else
                    dup(i) += dspr(i)
                End If
            Next
#End Region

#Region "New Line Search Code"
            Dim lSearchParameter As Double
            Dim lerror As Double
            lSearchParameter = 1.0 'linear search parameter [0 - 1]
            Dim iterations As Integer = 1
            ' Backtracking: scales dup, evaluates the internal force at du + dup, and stops at the
            ' first trial whose residual norm is no larger than the pre-solve norm. dup is scaled
            ' in place while the parameter halves each pass, so the factors compound: trials are
            ' 1, 1/2, 1/8, 1/64 of the solved increment. After 20 failed passes the last, smallest
            ' trial is kept.
            Do
                For i = 0 To dup.GetUpperBound(0) 'NDof
                    dup(i) = lSearchParameter * dup(i)
                Next i

                Dim DSource(NDofs - 1) As Double
                For i = 0 To dup.GetUpperBound(0)
                    DSource(i) = du(i) + dup(i)
                Next

                'Calculating FInt
                Call createGlobalF(DSource, b)

                ' createGlobalF replaced b with internal forces, so the residual is rebuilt the
                ' same way as before the solve.
                For i = 0 To NfreeDofs - 1
                    b(i) = scaling * (loadvector(i) - b(i))
                Next

                lerror = 0.0
                For i = 0 To NfreeDofs - 1
                    lerror += b(i) ^ 2
                Next i
                lerror = Math.Sqrt(lerror)

                ' A trial that only ties the pre-solve residual norm is accepted.
                If lerror <= tolerance Then
                    Exit Do
                End If
                lSearchParameter /= 2.0
                iterations += 1
            Loop While iterations <= 20

            'update displacement du
            For i = 0 To NDofs - 1
                ' du receives the final trial whether or not the line search met its bound;
                ' elements are not updated on this path.
                du(i) = du(i) + dup(i)
            Next
            Me.Timescaling = Now.Subtract(StartTime).TotalSeconds
#End Region

        Else
            ' Residual within SolverAcceptanceTolerance: the state at du is accepted and each
            ' active element is updated.
            For j = 0 To elements.Count - 1
                If elements(j).isElementOn = True Then
                    elements(j).update()
                End If
            Next
        End If
#End Region

        Timescaling = Timescaling
        TimeSolver = TimeSolver
        TimeAssembly = TimeAssembly
        TimeMatrixCreation = TimeMatrixCreation

    End Sub
    ''' <summary>
    ''' Same assembly and CSR solve as dynamicStorageCSRassemblyLSS, but always with the tangent
    ''' stiffness, no scaling and no line search; the full solved increment, with slaves copying
    ''' their master, is added to du. For each free equation whose residual magnitude exceeds tol,
    ''' it appends the node from RenumberedDOFtoNode. A node can therefore appear once per failing
    ''' DoF, and ListFailNodes is appended to, not cleared.
    ''' </summary>
    Sub dynamicStorageCSRassemblyFAIL(ByRef du() As Double,
                                     ByRef loadvector() As Double,
                                       ByRef tolerance As Double, ByVal SolverAcceptanceTolerance As Double,
                                      ByRef ListFailNodes As List(Of Int32), tol As Double)

        Dim i As Integer, j As Integer
        Dim cordex_sparse(NfreeDofs - 1) As List(Of Int32)
        Dim coef_sparse(NfreeDofs - 1) As List(Of Double)
        Dim b(NfreeDofs - 1) As Double
        For j = 0 To cordex_sparse.Length - 1
            cordex_sparse(j) = New List(Of Int32)
            coef_sparse(j) = New List(Of Double)
        Next
        For j = 0 To elements.Count - 1
            If (elements(j).isElementOn = True) Then
                Dim totalNdofs As Integer = elements(j).NumDofs * elements(j).NumNodes
                Dim ix(totalNdofs - 1) As Integer
                'Create displacements in S.Freedom
                Dim dispF As DenseMatrix = DenseMatrix.Create(totalNdofs, 1, 0.0)
                For jk = 0 To elements(j).NumNodes - 1
                    For i = 0 To elements(j).NumDofs - 1
                        ix(elements(j).NumDofs * (jk) + i) = MappingScheme(Nodes(elements(j).nodesId(jk) - 1).initialDof - 1 + i)
                        dispF(elements(j).NumDofs * (jk) + i, 0) = du(Nodes(elements(j).nodesId(jk) - 1).initialDof - 1 + i) 'Displacements in renumbered
                    Next i
                Next jk
                'Slaving in "MappingScheme" sense
                For i = 0 To totalNdofs - 1
                    If SlavingMap(MappingSchemeInv(ix(i))) <> -1 Then ' If DoF is slaved
                        ix(i) = MappingScheme(SlavingMap(MappingSchemeInv(ix(i))))
                    End If
                Next i
                Dim stiff As DenseMatrix = DenseMatrix.Create(totalNdofs, totalNdofs, 0.0)
                Dim f_int As DenseMatrix = DenseMatrix.Create(totalNdofs, 1, 0.0)
                elements(j).calculateStiffnessForce(dispF, stiff, f_int)
                For i = 0 To totalNdofs - 1
                    If (ix(i) < NfreeDofs) Then
                        'create the stiffness matrix  load vector
                        For ii = 0 To totalNdofs - 1
                            If (ix(ii) < NfreeDofs) Then
                                cordex_sparse(ix(i)).Add(ix(ii))
                                coef_sparse(ix(i)).Add(stiff(ii, i))
                            End If
                        Next ii
                        b(ix(i)) = b(ix(i)) + f_int(i, 0)
                    End If
                Next i
            End If
        Next j
        'Create the final load vector
        For i = 0 To NfreeDofs - 1
            b(i) = loadvector(i) - b(i)
            ' Checked per component against tol, independently of the norm test that decides
            ' whether to solve.
            If Math.Abs(b(i)) > tol Then
                ListFailNodes.Add(RenumberedDOFtoNode(i))
            End If
        Next
        tolerance = 0.0
        For i = 0 To NfreeDofs - 1
            tolerance = tolerance + b(i) ^ 2
        Next
        tolerance = Math.Sqrt(tolerance)
        'Create the final sparsed matrix in CSR for NfreeDofs
        If tolerance > SolverAcceptanceTolerance Then
            Dim nnz As Integer = 0
            For i = 1 To NfreeDofs
                nnz = nnz + cordex_sparse(i - 1).Count
            Next
            Dim xa(NfreeDofs) As Integer
            Dim Av(nnz - 1) As Integer
            Dim Vs(nnz - 1) As Double
            'InsertionSort the matrixes : add diagonal
            Dim index_ As Integer, tmpval As Double, k As Integer
            For j = 0 To NfreeDofs - 1
                For i = 1 To cordex_sparse(j).Count - 1
                    index_ = cordex_sparse(j)(i)
                    tmpval = coef_sparse(j)(i)
                    k = i - 1
                    While (k >= 0 AndAlso cordex_sparse(j)(k) > index_)
                        cordex_sparse(j)(k + 1) = cordex_sparse(j)(k)
                        coef_sparse(j)(k + 1) = coef_sparse(j)(k)
                        k = k - 1
                    End While
                    cordex_sparse(j)(k + 1) = index_
                    coef_sparse(j)(k + 1) = tmpval
                Next i
            Next j

            Dim counter As Int64 = -1
            'Create the CSR
            For j = 0 To NfreeDofs - 1
                If cordex_sparse(j).Count = 0 Then
                    MsgBox(RenumberedDOFtoNodeDOF(j))
                    xa(j + 1) = counter + 1
                    Continue For
                End If
                counter += 1
                Av(counter) = cordex_sparse(j)(0)
                Vs(counter) = coef_sparse(j)(0)
                For i = 1 To cordex_sparse(j).Count - 1
                    If cordex_sparse(j)(i) = cordex_sparse(j)(i - 1) Then
                        Vs(counter) += coef_sparse(j)(i)
                    Else
                        counter += 1
                        Av(counter) = cordex_sparse(j)(i)
                        Vs(counter) = coef_sparse(j)(i)
                    End If
                Next i
                xa(j + 1) = counter + 1
            Next j
            nnz = xa(xa.Count - 1)

            Dim duTotal(NDofs - 1) As Double
            Dim dispM(NfreeDofs - 1) As Double
            For i = 0 To NfreeDofs - 1
                dispM(i) = b(i)
            Next i
            'SuperLUsolver !
            Solvers.SuperLUsolve(Vs, dispM, Av, xa, nnz, NfreeDofs)
            For i = 0 To NfreeDofs - 1
                duTotal(MappingSchemeInv(i)) = dispM(i)
            Next i
            'Continues After Solving
            For i = 0 To NDofs - 1
                If SlavingMap(i) <> -1 Then ' If DoF is slaved
                    du(i) = du(i) + duTotal(SlavingMap(i))
                Else
                    du(i) = du(i) + duTotal(i)
                End If
            Next
        Else
            For j = 0 To elements.Count - 1
                If elements(j).isElementOn = True Then
                    elements(j).update()
                End If

            Next

        End If

    End Sub

#Region "New Code"
    ''' <summary>
    ''' Fills b with the assembled internal force of the active elements at the given displacements,
    ''' for free equations only. It uses the same DoF mapping and slaving as the stiffness assembly
    ''' but builds no matrix. b is zeroed first, so its previous content is discarded. Elapsed time
    ''' is added to t_Fint, and the StartTime written here is not a local of this method.
    ''' </summary>
    Sub createGlobalF(ByRef du() As Double,
                      ByRef b() As Double)

        StartTime = Now

        'Defining counters
        Dim j As Integer, i As Integer, Ndof As Integer, Ntr As Integer, nodeIndex As Integer

        For i = 0 To NfreeDofs - 1
            b(i) = 0.0
        Next i

        For j = 0 To elements.Count - 1
            If elements(j).isElementOn = True Then

                Ndof = elements(j).NumDofs
                Ntr = elements(j).NumNodes
                Dim totalNdofs As Integer = Ndof * Ntr
                Dim ix(totalNdofs - 1) As Integer

                'Create displacements in S.Freedom
                Dim dispF As DenseMatrix = DenseMatrix.Create(totalNdofs, 1, 0.0)
                Dim f_int As DenseMatrix
                For jk = 0 To Ntr - 1
                    nodeIndex = Nodes(elements(j).nodesId(jk) - 1).initialDof - 1
                    For i = 0 To Ndof - 1
                        ix(Ndof * (jk) + i) = MappingScheme(nodeIndex + i)
                        dispF(Ndof * (jk) + i, 0) = du(nodeIndex + i)
                    Next i
                Next jk

                'Slaving in "MappingScheme" sense
                For i = 0 To totalNdofs - 1
                    If SlavingMap(MappingSchemeInv(ix(i))) <> -1 Then ' If DoF is slaved
                        ix(i) = MappingScheme(SlavingMap(MappingSchemeInv(ix(i))))
                    End If
                Next i
                f_int = DenseMatrix.Create(totalNdofs, 1, 0.0)
                ' Only the force vector is requested here; no element stiffness is formed.
                elements(j).calculateForce(dispF, f_int)

                For i = 0 To totalNdofs - 1
                    If (ix(i) < NfreeDofs) Then
                        ''Create the global Force
                        b(ix(i)) = b(ix(i)) + f_int(i, 0)
                    End If
                Next i

            End If
        Next j

        t_Fint += Now.Subtract(StartTime).TotalSeconds

    End Sub

#End Region

    ''' <summary>
    ''' Passes the substep factor to each active element.
    ''' </summary>
    Sub set_prestress_coefficients(substep As Double)
        For j = 0 To elements.Count - 1
            If (elements(j).isElementOn = True) Then
                elements(j).SubstepCoeffcicient(substep)
            End If
        Next
    End Sub

    Sub Apply_imposedStressStates(substep As Double)
        For j = 0 To elements.Count - 1
            ' Only active elements flagged with hasImposeStressState receive the substep.
            If (elements(j).isElementOn = True AndAlso elements(j).hasImposeStressState) Then
                elements(j).ImposeStressState(substep)
            End If
        Next
    End Sub


    ''' <summary>
    ''' Overwrites, not adds, each imposed DoF of the current stage with substep times its
    ''' prescribed value. ndof is the 1-based component; e.g. a node whose initialDof is 7 with ndof
    ''' 2 writes du(7).
    ''' </summary>
    Sub Apply_imposedDisplacement(ByRef du() As Double, substep As Double)
        Dim index As Integer
        For kk = 0 To FemStages(currentStage).imposedDisplacements.Count - 1
            index = FemStages(currentStage).imposedDisplacements.Item(kk).ndof - 1
            du(Nodes(FemStages(currentStage).imposedDisplacements.Item(kk).nodeid - 1).initialDof - 1 + index) = substep * FemStages(currentStage).imposedDisplacements.Item(kk).dudisp
        Next
    End Sub

    ''' <summary>
    ''' For each DoF whose SlavingMap entry points at an imposed DoF, writes the full prescribed
    ''' dudisp into du, with no substep factor.
    ''' </summary>
    Sub finalizeEQDOF_imposedDisplacement(ByRef du() As Double)
        Dim index As Integer
        For kk = 0 To FemStages(currentStage).imposedDisplacements.Count - 1
            index = FemStages(currentStage).imposedDisplacements.Item(kk).ndof - 1
            For i = 0 To SlavingMap.Count - 1
                If SlavingMap(i) <> -1 Then
                    If SlavingMap(i) = Nodes(FemStages(currentStage).imposedDisplacements.Item(kk).nodeid - 1).initialDof - 1 + index Then
                        du(i) = FemStages(currentStage).imposedDisplacements.Item(kk).dudisp
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Returns the norm of stepload minus the internal force at du over the free equations;
    ''' currentInternal is overwritten by createGlobalF as a side effect.
    ''' </summary>
    Function du_error(ByRef du() As Double, ByRef stepload() As Double, ByRef currentInternal() As Double) As Double

        Dim error1 As Double

        Call createGlobalF(du, currentInternal)

        For i = 0 To NfreeDofs - 1
            error1 += (stepload(i) - currentInternal(i)) ^ 2
        Next
        Return Math.Sqrt(error1)

    End Function

    ''' <summary>
    ''' Shrinks du by a factor of 0.7 per pass, for up to ten passes, until the residual norm falls
    ''' strictly below errorDuzero. After n passes du is 0.7^n of its input, e.g. 0.343 after three.
    ''' If no pass succeeds, du ends at about 0.028 of its input. Every entry is scaled, constrained
    ''' ones included.
    ''' </summary>
    Sub linesearch_DU_init(ByRef du() As Double, ByRef currentInternal() As Double, ByRef stepload() As Double, ByRef errorDuzero As Double)
        Dim alowerBound As Integer = du.GetUpperBound(0)
        Dim iterations As Integer
        Dim error1 As Double = 0.0
        iterations = 1
        Do While iterations <= 10        'Allowable corrections are ten in this routine
            For i = 0 To alowerBound
                du(i) = du(i) * 0.7
            Next i

            Call createGlobalF(du, currentInternal)
            error1 = 0.0
            For i = 0 To NfreeDofs - 1
                error1 += (stepload(i) - currentInternal(i)) ^ 2
            Next
            error1 = Math.Sqrt(error1)
            If error1 < errorDuzero Then
                Exit Do
            End If
            iterations = iterations + 1
        Loop
    End Sub

    ''' <summary>
    ''' Reads x.txt under outputUrl, one value per line in equation order, and adds the first
    ''' whitespace-separated token of line n to duIt at MappingSchemeInv(n). The + operator converts
    ''' the string to Double, and a blank line yields no token, so s(0) throws.
    ''' </summary>
    Sub readDU(ByRef duIt() As Double)
        Dim url As String = outputUrl
        Dim counterNodes As Integer
        counterNodes = -1
        Dim sr As New System.IO.StreamReader(url + "\x.txt")

        While (sr.EndOfStream = False)
            counterNodes += 1
            Dim s As String() = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            duIt(MappingSchemeInv(counterNodes)) = duIt(MappingSchemeInv(counterNodes)) + s(0)
        End While
        sr.Dispose()
    End Sub
    ''' <summary>
    ''' Same reading as readDU, but it maps through MappingSchemeInvFlow into HIt and reads the same
    ''' x.txt file.
    ''' </summary>
    Sub readH(ByRef HIt() As Double)
        Dim url As String = outputUrl
        Dim counterNodes As Integer
        counterNodes = -1
        Dim sr As New System.IO.StreamReader(url + "\x.txt")
        While (sr.EndOfStream = False)
            counterNodes += 1
            Dim s As String() = sr.ReadLine().Split(New String() {" ", vbTab}, StringSplitOptions.RemoveEmptyEntries)
            HIt(MappingSchemeInvFlow(counterNodes)) = HIt(MappingSchemeInvFlow(counterNodes)) + s(0)
        End While
        sr.Dispose()
    End Sub
    ''' <summary>
    ''' Builds the CSR arrays of the elastic stiffness of the active elements, returning them
    ''' through the ByRef arguments. It uses the same mapping, slaving, sorting and merging as the
    ''' solve routines and computes no load or internal force. NNZ ends as the merged entry count.
    ''' </summary>
    Sub assemble_initial_stiffness(ByRef xa() As Int32, ByRef Av() As Int32, ByRef Vs() As Double, ByRef NNZ As Integer)
        Dim j As Integer, i As Integer, Ntr As Integer, Ndof As Integer
        Dim cordex_sparse(NfreeDofs - 1) As List(Of Int32)
        Dim coef_sparse(NfreeDofs - 1) As List(Of Double)
        Dim b(NfreeDofs - 1) As Double
        For j = 0 To cordex_sparse.Length - 1
            cordex_sparse(j) = New List(Of Int32)
            coef_sparse(j) = New List(Of Double)
        Next
        For j = 0 To elements.Count - 1
            If (elements(j).isElementOn = True) Then
                Ndof = elements(j).NumDofs
                Ntr = elements(j).NumNodes
                Dim totalNdofs As Integer = Ndof * Ntr
                Dim ix(totalNdofs - 1) As Integer
                Dim nodeIndex As Integer
                For jk = 0 To elements(j).NumNodes - 1
                    nodeIndex = Nodes(elements(j).nodesId(jk) - 1).initialDof - 1
                    For i = 0 To Ndof - 1
                        ix(Ndof * (jk) + i) = MappingScheme(nodeIndex + i)
                    Next i
                Next jk
                For i = 0 To totalNdofs - 1
                    If SlavingMap(MappingSchemeInv(ix(i))) <> -1 Then ' If DoF is slaved
                        ix(i) = MappingScheme(SlavingMap(MappingSchemeInv(ix(i))))
                    End If
                Next i
                Dim stiff As DenseMatrix = DenseMatrix.Create(totalNdofs, totalNdofs, 0.0)
                elements(j).calculateStiffnessElastic(stiff)
                For i = 0 To totalNdofs - 1
                    If (ix(i) < NfreeDofs) Then
                        'create the stiffness matrix
                        For ii = 0 To totalNdofs - 1
                            If (ix(ii) < NfreeDofs) Then
                                cordex_sparse(ix(i)).Add(ix(ii))
                                coef_sparse(ix(i)).Add(stiff(ii, i))
                            End If
                        Next ii
                    End If
                Next i
            End If
        Next j
        NNZ = 0
        For i = 1 To NfreeDofs
            NNZ = NNZ + cordex_sparse(i - 1).Count
        Next
        Dim index_ As Integer, tmpval As Double, k As Integer
        ' New arrays replace whatever the caller passed; Av and Vs can be longer than the final
        ' NNZ because they are sized before duplicates merge.
        xa = New Integer(NfreeDofs) {}
        Av = New Integer(NNZ - 1) {}
        Vs = New Double(NNZ - 1) {}
        For j = 0 To NfreeDofs - 1
            For i = 1 To cordex_sparse(j).Count - 1
                index_ = cordex_sparse(j)(i)
                tmpval = coef_sparse(j)(i)
                k = i - 1
                While (k >= 0 AndAlso cordex_sparse(j)(k) > index_)
                    cordex_sparse(j)(k + 1) = cordex_sparse(j)(k)
                    coef_sparse(j)(k + 1) = coef_sparse(j)(k)
                    k = k - 1
                End While
                cordex_sparse(j)(k + 1) = index_
                coef_sparse(j)(k + 1) = tmpval
            Next i
        Next j
        Dim counter As Int64 = -1
        'create the CSR
        For j = 0 To NfreeDofs - 1
            If cordex_sparse(j).Count = 0 Then
                MsgBox(RenumberedDOFtoNodeDOF(j))
                xa(j + 1) = counter + 1
                Continue For
            End If
            counter += 1
            Av(counter) = cordex_sparse(j)(0)
            Vs(counter) = coef_sparse(j)(0)
            For i = 1 To cordex_sparse(j).Count - 1
                If cordex_sparse(j)(i) = cordex_sparse(j)(i - 1) Then
                    Vs(counter) += coef_sparse(j)(i)
                Else
                    counter += 1
                    Av(counter) = cordex_sparse(j)(i)
                    Vs(counter) = coef_sparse(j)(i)
                End If
            Next i
            xa(j + 1) = counter + 1
        Next j
        NNZ = xa(xa.Count - 1)

    End Sub

End Class
