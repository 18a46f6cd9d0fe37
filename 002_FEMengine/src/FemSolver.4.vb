' Advances one Newmark-type dynamic time step by solving for the displacement increment du on the
' free degrees of freedom, using a symmetric dynamic stiffness held in a Pardiso matrix. Each
' solver builds the residual with createGlobalF, calculateKdyn_times_dx and assemble_b_tol, then
' solves A w = bb. It scatters w to all dofs through MappingSchemeInv and SlavingMap and adds it
' to du. The Krylov variants repeat this, mixing each new correction with earlier ones through a
' least-squares fit, until the residual drops below SubstepingTolerance times
' RelativeTolDenominator or more than 100 iterations pass.
' assemble_initial_Dynamic_stiffness_PardisoSymm builds A as one-based upper-triangular CSR, and
' the KdynParsed variants expect the caller to supply such an A; linesearch halves a trial step
' until its residual norm meets a tolerance.
Imports FEMmathUtils
Imports System.Math
Imports FEMfintelUtils
Imports MathNet.Numerics.LinearAlgebra.Double
Imports FEMportableUtils
Partial Public Class FemSolver

    ''' <summary>
    ''' Krylov-accelerated iteration for one step. du is updated in place, iterations accumulates
    ''' across calls, tolerance returns the last residual measure, and FailedToconverge is set to -1
    ''' when the iteration gives up. HH and VVcorrected keep raw and corrected solutions in
    ''' maxKrylovsubsteps+1 columns, which are reused cyclically.
    ''' </summary>
    Sub Krulov_solve_step_Dyna_Pardiso(ByRef du() As Double, ByRef dt As Double, ByRef Mmass As sparseMatrix, ByRef Cdamp As sparseMatrix, ByRef stepload() As Double, ByRef iterations As Integer, ByRef tolerance As Double, ByRef RelativeTolDenominator As Double, ByRef timestep As Double, ByRef FailedToconverge As Double)
        Dim tolerancevector As New List(Of Double)
        ' Example: with 10 free dofs this is 3, so the counter cycles 0,1,2,3; with 2 free dofs it
        ' is 2 and the counter cycles 0,1,2.
        Dim maxKrylovsubsteps As Integer = Min(NfreeDofs, 3)

        ' Starting above the limit makes the first loop pass reset the counter to 0, so the first
        ' solve is a plain correction with no least-squares step.
        Dim krylov_substep_counter As Integer = maxKrylovsubsteps + 1
        Dim A As MatrixPardiso
        Dim HH(0 To NfreeDofs - 1, 0 To maxKrylovsubsteps) As Double
        Dim VVcorrected(0 To NfreeDofs - 1, 0 To maxKrylovsubsteps) As Double
        Dim bb(0 To NfreeDofs - 1) As Double

        ' bb is filled from the current du by createGlobalF and calculateKdyn_times_dx, and
        ' assemble_b_tol combines it with stepload to give the measure that is tested; bb then
        ' serves as the right-hand side of the solve.
        Call createGlobalF(du, bb)
        Call calculateKdyn_times_dx(bb, du, dt, Mmass, Cdamp)

        tolerance = assemble_b_tol(stepload, bb)
        ' When the step already meets the tolerance, A is never assembled and the loop is skipped,
        ' so A stays Nothing for the release guard at the end.
        If tolerance < SubstepingTolerance * RelativeTolDenominator Then
            Call ConsoleWrite("Stage substep Converged at time step t=" & timestep & " sec  at " & iterations & " iterations.")
            Call update_all_elements()
        Else
            StartTime = Now()
            Call assemble_initial_Dynamic_stiffness_PardisoSymm(A, dt)
            t_Kassembly += Now().Subtract(StartTime).TotalSeconds
        End If
        Dim w As New DenseVector(NfreeDofs)

        While tolerance >= SubstepingTolerance * RelativeTolDenominator

            ' After maxKrylovsubsteps+1 passes the counter returns to 0 and older columns are
            ' overwritten, which restarts the acceleration history.
            If krylov_substep_counter > maxKrylovsubsteps Then krylov_substep_counter = 0

            ' The same assembled A is reused in every pass; only bb changes.
            Call solve_step_Krylov_Pardiso(w, bb, A)
            iterations += 1

            For i = 0 To NfreeDofs - 1
                ' Column counter holds the raw solve result; at the next pass it becomes a
                ' difference.
                HH(i, krylov_substep_counter) = w(i)
            Next i

            If krylov_substep_counter > 0 Then
                StartTime = Now()
                For j = 0 To NfreeDofs - 1
                    ' Column counter-1 becomes the previous raw solution minus the current one, so
                    ' columns 0 to counter-1 hold successive differences of raw solutions.
                    HH(j, krylov_substep_counter - 1) = HH(j, krylov_substep_counter - 1) - w(j)
                Next j


                ' Least squares: x0 minimises the norm of HH(:, 0..counter-1) times x0 minus w.
                Dim x0(0 To krylov_substep_counter - 1) As Double
                Dim x_sln(0 To NfreeDofs - 1) As Double
                Dim nrow As Int64 = NfreeDofs
                Dim ncol As Int64 = krylov_substep_counter

                ' The dense NfreeDofs by counter block is packed as zero-based CSR with every
                ' entry stored. For example, 2 rows and counter 2 give rowIndex 0,2,4, colIndex
                ' 0,1,0,1 and values in row order; rowIndex(0) stays 0 from its initialisation.
                Dim rowIndex(0 To NfreeDofs) As Int64
                Dim colIndex(0 To NfreeDofs * krylov_substep_counter - 1) As Int64
                Dim values(0 To NfreeDofs * krylov_substep_counter - 1) As Double

                For i = 0 To NfreeDofs - 1
                    x_sln(i) = w(i)
                    For j = 0 To krylov_substep_counter - 1
                        values(i * krylov_substep_counter + j) = HH(i, j)
                        colIndex(i * krylov_substep_counter + j) = j
                    Next j
                    rowIndex(i + 1) = (i + 1) * krylov_substep_counter
                Next i


                ' When info is 0, x0 receives the coefficients from QRfactorMKL; any other info
                ' falls back to MathNet's dense QR on the same block and right-hand side.
                Dim info As Integer = pardiSolvers.QRfactorMKL(x_sln, x0, values, rowIndex, colIndex, nrow, ncol)
                If info <> 0 Then 'MKL didnt work
                    Dim M As New DenseMatrix(NfreeDofs, krylov_substep_counter)
                    For i = 0 To NfreeDofs - 1
                        For j = 0 To krylov_substep_counter - 1
                            M(i, j) = HH(i, j)
                        Next j
                    Next i
                    Dim x0N As DenseVector = New DenseVector(krylov_substep_counter)
                    x0N = M.QR.Solve(w)

                    For j = 0 To krylov_substep_counter - 1
                        x0(j) = x0N(j)
                    Next j
                End If

                ' The corrected step is w plus the sum over j of x0(j) times (VVcorrected column j
                ' minus HH column j), which blends earlier corrected steps into the new one with
                ' the least-squares weights.
                For i = 0 To NfreeDofs - 1
                    For j = 0 To krylov_substep_counter - 1
                        w(i) += VVcorrected(i, j) * x0(j) - HH(i, j) * x0(j)
                    Next j
                Next i
                T_LSQ += Now().Subtract(StartTime).TotalSeconds

            End If
            ' Free-dof results are placed at their original dof numbers, and constrained dofs keep
            ' a zero increment.
            Dim du_temp(0 To NDofs - 1) As Double
            Dim du_temp2(0 To NDofs - 1) As Double
            For i = 0 To NfreeDofs - 1
                du_temp2(MappingSchemeInv(i)) = w(i)
            Next i

            ' A slave dof takes the increment of the dof SlavingMap points to; -1 marks an
            ' independent dof that keeps its own value.
            For i = 0 To NDofs - 1
                If SlavingMap(i) <> -1 Then
                    du_temp(i) += du_temp2(SlavingMap(i))
                Else
                    du_temp(i) += du_temp2(i)
                End If
            Next i

            ' The full step is applied because Nls is fixed at 1.
            Dim Nls As Double = 1
            For i = 0 To NDofs - 1
                du(i) += Nls * du_temp(i)
            Next i

            ' The corrected step is stored in the same column index as its raw counterpart in HH,
            ' which pairs them for later corrections.
            For i = 0 To NfreeDofs - 1
                VVcorrected(i, krylov_substep_counter) = w(i)  'this is for HHw corrections. first define w(), then recompute residualf and then update VVcorrected() and then reset w()=0
            Next i


            ' The residual for the updated du becomes both the next right-hand side and the next
            ' convergence test value.
            Call createGlobalF(du, bb)
            Call calculateKdyn_times_dx(bb, du, dt, Mmass, Cdamp)
            tolerance = assemble_b_tol(stepload, bb)
            tolerancevector.Add(tolerance)
            krylov_substep_counter += 1

            If tolerance < SubstepingTolerance * RelativeTolDenominator Then
                Call ConsoleWrite("Stage substep Converged at time step t=" & timestep & " sec  at " & iterations & " iterations.")
                Call update_all_elements()
                Exit While
            ElseIf iterations > 100 Or Double.IsNaN(tolerance) Then
                Call ConsoleWrite("Stage failed to Converge after " & iterations & " iterations, with tolerance:" & tolerance / RelativeTolDenominator)
                FailedToconverge = -1
                Exit While

            End If

        End While


        ' xt is a zero work vector sized to the free dofs, passed with bb to ReleaseMemory.
        Dim xt(0 To NfreeDofs - 1) As Double
        ' The release happens whenever A was assembled here. This guard keeps a Nothing
        ' A from being touched when the first check converged.
        If A IsNot Nothing Then Call A.ReleaseMemory(bb, xt)
    End Sub
    ''' <summary>
    ''' Runs the same iteration as Krulov_solve_step_Dyna_Pardiso, but with an A built by the
    ''' caller. Here there is no assembly and no t_Kassembly timing, and A is not released, so the
    ''' caller keeps it and can reuse it across steps.
    ''' </summary>
    Sub Krulov_solve_step_Dyna_Pardiso_KdynParsed(ByRef du() As Double, ByRef dt As Double, ByRef A As MatrixPardiso, ByRef Mmass As sparseMatrix, ByRef Cdamp As sparseMatrix, ByRef stepload() As Double, ByRef iterations As Integer, ByRef tolerance As Double, ByRef RelativeTolDenominator As Double, ByRef timestep As Double, ByRef FailedToconverge As Double)
        Dim tolerancevector As New List(Of Double)
        Dim maxKrylovsubsteps As Integer = Min(NfreeDofs, 3)

        Dim krylov_substep_counter As Integer = maxKrylovsubsteps + 1

        Dim HH(0 To NfreeDofs - 1, 0 To maxKrylovsubsteps) As Double
        Dim VVcorrected(0 To NfreeDofs - 1, 0 To maxKrylovsubsteps) As Double
        Dim bb(0 To NfreeDofs - 1) As Double


        Call createGlobalF(du, bb)
        Call calculateKdyn_times_dx(bb, du, dt, Mmass, Cdamp)

        tolerance = assemble_b_tol(stepload, bb)
        ' When the step has already converged, elements are updated and the While condition is
        ' false, so no solve happens.
        If tolerance < SubstepingTolerance * RelativeTolDenominator Then
            Call ConsoleWrite("Stage substep Converged at time step t=" & timestep & " sec  at " & iterations & " iterations.")
            Call update_all_elements()
        End If
        Dim w As New DenseVector(NfreeDofs)

        While tolerance >= SubstepingTolerance * RelativeTolDenominator

            If krylov_substep_counter > maxKrylovsubsteps Then krylov_substep_counter = 0
            Call solve_step_Krylov_Pardiso(w, bb, A)
            iterations += 1

            For i = 0 To NfreeDofs - 1
                HH(i, krylov_substep_counter) = w(i)
            Next i

            If krylov_substep_counter > 0 Then

                StartTime = Now()
                For j = 0 To NfreeDofs - 1
                    HH(j, krylov_substep_counter - 1) = HH(j, krylov_substep_counter - 1) - w(j)
                Next j


                Dim x0(0 To krylov_substep_counter - 1) As Double
                Dim x_sln(0 To NfreeDofs - 1) As Double
                Dim nrow As Int64 = NfreeDofs
                Dim ncol As Int64 = krylov_substep_counter

                Dim rowIndex(0 To NfreeDofs) As Int64
                Dim colIndex(0 To NfreeDofs * krylov_substep_counter - 1) As Int64
                Dim values(0 To NfreeDofs * krylov_substep_counter - 1) As Double

                For i = 0 To NfreeDofs - 1
                    x_sln(i) = w(i)
                    For j = 0 To krylov_substep_counter - 1
                        values(i * krylov_substep_counter + j) = HH(i, j)
                        colIndex(i * krylov_substep_counter + j) = j
                    Next j
                    rowIndex(i + 1) = (i + 1) * krylov_substep_counter
                Next i


                ' Same least-squares step as in the assembling variant: MKL QR first, then MathNet
                ' QR when info is nonzero.
                Dim info As Integer = pardiSolvers.QRfactorMKL(x_sln, x0, values, rowIndex, colIndex, nrow, ncol)
                If info <> 0 Then 'MKL didnt work
                    Dim M As New DenseMatrix(NfreeDofs, krylov_substep_counter)
                    For i = 0 To NfreeDofs - 1
                        For j = 0 To krylov_substep_counter - 1
                            M(i, j) = HH(i, j)
                        Next j
                    Next i
                    Dim x0N As DenseVector = New DenseVector(krylov_substep_counter)
                    x0N = M.QR.Solve(w)

                    For j = 0 To krylov_substep_counter - 1
                        x0(j) = x0N(j)
                    Next j
                End If

                For i = 0 To NfreeDofs - 1
                    For j = 0 To krylov_substep_counter - 1
                        w(i) += VVcorrected(i, j) * x0(j) - HH(i, j) * x0(j)
                    Next j
                Next i
                T_LSQ += Now().Subtract(StartTime).TotalSeconds

            End If
            Dim du_temp(0 To NDofs - 1) As Double
            Dim du_temp2(0 To NDofs - 1) As Double
            For i = 0 To NfreeDofs - 1
                du_temp2(MappingSchemeInv(i)) = w(i)
            Next i

            For i = 0 To NDofs - 1
                If SlavingMap(i) <> -1 Then
                    du_temp(i) += du_temp2(SlavingMap(i))
                Else
                    du_temp(i) += du_temp2(i)
                End If
            Next i

            Dim Nls As Double = 1
            For i = 0 To NDofs - 1
                du(i) += Nls * du_temp(i)
            Next i

            For i = 0 To NfreeDofs - 1
                ' Pairs the corrected step with its raw column for the following passes.
                VVcorrected(i, krylov_substep_counter) = w(i)
            Next i

            Call createGlobalF(du, bb)
            Call calculateKdyn_times_dx(bb, du, dt, Mmass, Cdamp)
            tolerance = assemble_b_tol(stepload, bb)
            tolerancevector.Add(tolerance)


            krylov_substep_counter += 1

            If tolerance < SubstepingTolerance * RelativeTolDenominator Then
                Call ConsoleWrite("Stage substep Converged at time step t=" & timestep & " sec  at " & iterations & " iterations.")
                Call update_all_elements()
                Exit While
            ElseIf iterations > 100 Or Double.IsNaN(tolerance) Then
                Call ConsoleWrite("Stage failed to Converge after " & iterations & " iterations, with tolerance:" & tolerance / RelativeTolDenominator)
                FailedToconverge = -1
                Exit While
            End If

        End While

    End Sub
    ''' <summary>
    ''' Performs a single linear solve with a caller-built A: one residual evaluation and one solve,
    ''' then the increment is added to du, elements are updated and the step is logged as converged.
    ''' tolerance is computed and returned but not tested here, and FailedToconverge is left
    ''' unchanged.
    ''' </summary>
    Sub ELastic_solve_step_Dyna_Pardiso_KdynParsed(ByRef du() As Double, ByRef dt As Double, ByRef A As MatrixPardiso, ByRef Mmass As sparseMatrix, ByRef Cdamp As sparseMatrix, ByRef stepload() As Double, ByRef iterations As Integer, ByRef tolerance As Double, ByRef RelativeTolDenominator As Double, ByRef timestep As Double, ByRef FailedToconverge As Double)


        Dim bb(0 To NfreeDofs - 1) As Double


        Call createGlobalF(du, bb)
        Call calculateKdyn_times_dx(bb, du, dt, Mmass, Cdamp)

        tolerance = assemble_b_tol(stepload, bb)

        Dim w As New DenseVector(NfreeDofs)

        Call solve_step_Krylov_Pardiso(w, bb, A)
        iterations += 1


        Dim du_temp(0 To NDofs - 1) As Double
        Dim du_temp2(0 To NDofs - 1) As Double
        For i = 0 To NfreeDofs - 1
            du_temp2(MappingSchemeInv(i)) = w(i)
        Next i

        For i = 0 To NDofs - 1
            ' Copies each slave dof's increment from its master, as in the iterative variants.
            If SlavingMap(i) <> -1 Then
                du_temp(i) += du_temp2(SlavingMap(i))
            Else
                du_temp(i) += du_temp2(i)
            End If
        Next i
        Dim Nls As Double = 1
        For i = 0 To NDofs - 1
            du(i) += Nls * du_temp(i)
        Next i


        Call ConsoleWrite("Stage substep Converged at time step t=" & timestep & " sec  at " & iterations & " iterations.")
        Call update_all_elements()
    End Sub
    ''' <summary>
    ''' Builds the Newmark effective stiffness K + M/(beta dt^2) + C gamma/(beta dt) over active
    ''' elements. It keeps only free-dof entries on or above the diagonal and stores them in A as
    ''' one-based CSR.
    ''' </summary>
    Sub assemble_initial_Dynamic_stiffness_PardisoSymm(ByRef A As MatrixPardiso, ByRef dt As Double)
        Dim i, j As Integer
        Dim tempdofs, k As Integer, nnode As Integer

        Dim const1_beta_dt_dt, const2_gammabeta_dt As Double

        ' Example: betaN 0.25, gammaN 0.5 and dt 0.01 give 1/0.25/0.0001 = 40000 for the mass term
        ' and 0.5/0.25/0.01 = 200 for damping.
        const1_beta_dt_dt = 1.0# / betaN / dt ^ 2.0#
        const2_gammabeta_dt = gammaN / betaN / dt

        ' Per-row lists collect column indices and values as triplets; a column can repeat when
        ' neighbouring elements share dofs.
        Dim RowlistRepository(0 To NfreeDofs - 1) As List(Of Integer)
        Dim ValuelistRepository(0 To NfreeDofs - 1) As List(Of Double)

        Dim dRow(0 To NfreeDofs - 1) As Double

        For i = 0 To RowlistRepository.Length - 1
            RowlistRepository(i) = New List(Of Integer)
            ValuelistRepository(i) = New List(Of Double)
        Next i


        For i = 0 To elements.Count - 1
            If elements(i).isElementOn = True Then

                ' nnode receives the dofs per node and k the node count, so the element matrix has
                ' k*nnode rows.
                nnode = elements(i).NumDofs
                k = elements(i).NumNodes

                Dim dofs((k * nnode) - 1) As Integer

                For L = 0 To elements(i).NumNodes - 1
                    ' initialDof is one-based, hence the -1; MappingScheme turns each original dof
                    ' into the renumbered index, where free dofs come first.
                    tempdofs = Nodes(elements(i).nodesId(L) - 1).initialDof - 1
                    For j = 0 To nnode - 1
                        dofs(nnode * L + j) = MappingScheme(tempdofs + j) 'change renubereing scheme from node2dof here. ok
                    Next
                Next


                For ni = 0 To k * nnode - 1
                    ' Redirects a slave dof's entries to its master's renumbered index, so both
                    ' contribute to the same row and column.
                    If SlavingMap(MappingSchemeInv(dofs(ni))) <> -1 Then
                        dofs(ni) = MappingScheme(SlavingMap(MappingSchemeInv(dofs(ni)))) 'slaving happens here
                    End If
                Next

                Dim SP As DenseMatrix = DenseMatrix.Create(k * nnode, k * nnode, 0.0)
                Call elements(i).calculateStiffnessElastic(SP)

                ' Renumbered indices at or beyond NfreeDofs are constrained and skipped, and only
                ' pairs with row at most column are kept, which stores the upper triangle.
                For j1 = 0 To k * nnode - 1
                    If dofs(j1) < NfreeDofs Then
                        For j2 = 0 To k * nnode - 1
                            If dofs(j2) < NfreeDofs Then
                                If dofs(j1) <= dofs(j2) Then
                                    RowlistRepository(dofs(j1)).Add(dofs(j2))
                                    ' The element matrices are read at (j2, j1), transposed
                                    ' relative to the stored row and column.
                                    ValuelistRepository(dofs(j1)).Add(SP(j2, j1) + elements(i).getMassMatrix(j2, j1) * const1_beta_dt_dt +
                                                                  elements(i).getDampingMatrix(j2, j1) * const2_gammabeta_dt) 'S.value.add(SP(j1,j2))=S.value.add(SP(j2,j1))
                                End If

                            End If
                        Next

                    End If
                Next

            End If
        Next

        ' This nnz counts raw triplets including duplicates; it is an upper bound used to size the
        ' arrays before merging.
        Dim nnz As Integer = 0
        For i = 1 To NfreeDofs
            nnz += RowlistRepository(i - 1).Count

        Next i
        Dim matbeg(0 To NfreeDofs) As Int64
        Dim values_long(0 To nnz - 1) As Int64   'Column index (1 based) of element in val
        Dim values_double(0 To nnz - 1) As Double

        ' In this one-based CSR, matbeg(i) is the one-based position of row i's first entry, and
        ' column indices are stored plus one.
        matbeg(0) = 1
        For i = 0 To NfreeDofs - 1
            ' Sorting each row by column places duplicate columns side by side so the loop below
            ' can sum them.
            Call quicksort(RowlistRepository(i), ValuelistRepository(i), 0, ValuelistRepository(i).Count - 1)
        Next

        Dim count_N As Integer = -1

        For i = 0 To NfreeDofs - 1
            ' An empty free row is reported by its node-dof and stored with no entries.
            If RowlistRepository(i).Count = 0 Then
                MsgBox(RenumberedDOFtoNodeDOF(i))
                matbeg(i + 1) = count_N + 1 + 1
                Continue For
            End If

            count_N += 1
            values_long(count_N) = RowlistRepository(i)(0) + 1
            values_double(count_N) = ValuelistRepository(i)(0)


            ' Consecutive equal columns are summed into one entry. Example: row 0 with sorted
            ' columns 0,0,2 yields one-based columns 1 and 3, the first holding the sum; count_N
            ' ends at 1 and matbeg(1) is 3.
            For j = 1 To RowlistRepository(i).Count - 1
                If RowlistRepository(i)(j) = RowlistRepository(i)(j - 1) Then
                    values_double(count_N) += ValuelistRepository(i)(j) '(S.row(j), S.col(j)) += S.val(j)
                Else
                    count_N += 1
                    values_long(count_N) = RowlistRepository(i)(j) + 1
                    values_double(count_N) = ValuelistRepository(i)(j)
                End If
            Next j

            ' count_N is the zero-based index of the row's last entry, so adding 2 gives the
            ' one-based start of the next row.
            matbeg(i + 1) = count_N + 1 + 1 'counter is at the last entry in val for row i

        Next i

        ' This is the merged entry count, and the arrays are trimmed to it.
        nnz = matbeg(matbeg.Count - 1) - 1

        ReDim Preserve values_long(0 To nnz - 1)
        ReDim Preserve values_double(0 To nnz - 1)

        A = New MatrixPardiso(matbeg, values_long, values_double, NfreeDofs)
    End Sub
    ''' <summary>
    ''' Backtracks on a trial step. Each pass adds dutest to du, forms the residual loadvector minus
    ''' createGlobalF on free dofs, and compares its Euclidean norm with tolerance. The factor in
    ''' use when the norm first meets tolerance is returned; otherwise the factor halves each pass.
    ''' With Nls 3 and no success the result is 0.125, and with Nls 0 it is 1. du itself is not
    ''' modified.
    ''' </summary>
    Public Function linesearch(ByRef du() As Double, ByRef tolerance As Double, ByRef dutest() As Double, ByRef loadvector() As Double, ByRef Nls As Integer)
        Dim stepload() As Double
        Dim lsFactor As Double = 1
        Dim sum_g As Double

        For k = 1 To Nls
            For i = 0 To dutest.GetUpperBound(0)
                ' dutest is scaled in place, so the caller's array is left holding the last step
                ' tried.
                dutest(i) = lsFactor * dutest(i)
            Next i

            Dim dutestNew(0 To NDofs - 1) As Double
            For i = 0 To dutest.GetUpperBound(0)
                dutestNew(i) = du(i) + dutest(i)
            Next i

            ' stepload receives the force for the trial displacement and is then overwritten with
            ' the residual.
            Call createGlobalF(dutestNew, stepload)
            For i = 0 To NfreeDofs - 1
                stepload(i) = loadvector(i) - stepload(i)
            Next i
            sum_g = 0
            For i = 0 To NfreeDofs - 1
                sum_g += stepload(i) ^ 2
            Next i
            sum_g = Sqrt(sum_g)
            If sum_g <= tolerance Then Exit For
            lsFactor /= 2
        Next k
        Return lsFactor
    End Function
End Class
