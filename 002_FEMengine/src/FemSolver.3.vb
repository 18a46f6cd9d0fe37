' Applies a stage load to the model in adaptive substeps and solves each substep by iterating on
' the displacement increment until the out-of-balance residual falls below SubstepingTolerance
' times a reference residual. stageSolverAdapt ramps the target force from the internal force at
' zero increment toward the load vector, calls the solver chosen by SolverAlgorithm, and commits
' the increment only when that solver reports convergence. A failed substep is retried at a
' quarter of its size until it would drop below minsubstep. The Krylov variants reuse one
' stiffness for several iterations and correct each step by least squares over stored earlier
' corrections. The Dyna variants add mass and damping terms to the residual and, for Krylov, to
' the matrix.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Single
Imports MathNet.Numerics
Imports MathNet.Numerics.Providers.Common
Imports MathNet.Numerics.Providers.LinearAlgebra
Imports System.IO

Partial Public Class FemSolver
    ''' <summary>
    ''' Walks a fraction of the stage from 0 to 1, building a target force for each substep, scaling
    ''' the carried-over increment when needed, and handing it to a solver. On success the increment
    ''' is added to u. On failure the fraction shrinks, and below minsubstep the loop stops with
    ''' FailedToconverge set.
    ''' </summary>
    Public Sub stageSolverAdapt(ByRef u() As Double, ByRef loadvector() As Double, ByRef FailedToconverge As Boolean, ByRef minsubstep As Double, Optional ByRef PercentageFail As Double = 0)
        Dim Ndofs As Integer = Me.NDofs
        Dim stepu(Ndofs - 1) As Double
        Dim iterDisp(Ndofs - 1) As Double
        Dim stepload(Ndofs - 1) As Double
        Dim ucurrent(u.GetUpperBound(0)) As Double

        Dim r1, r2 As Double

        'Substepping Parameters
        Dim tolerance As Double = 100000
        Dim relativeToleranceFactor As New List(Of Double) 'Fraction of incremental step length, criterion of incremental substep convergence
        Dim distanceDone As Double = 0.0 'Fraction of step excecuded, must reach 1 to exit loop
        Dim distancestep As Double = Me.SubstepingInitialDist 'Fraction of step to try to excecude, intiial value chosen
        Dim iterations As Integer = 0
        'End of Substepping Parameters
        Dim pastthermostep(loadvector.GetUpperBound(0)) As Double
        Dim iterload(loadvector.GetUpperBound(0)) As Double
        Dim usubstep(loadvector.GetUpperBound(0)) As Double
        Dim hasThermo As Boolean = False
        Dim reduceStep As Integer = 0

        'set temperature and prestress coefficients if temperature change or other predefined prestress is determined
        set_prestress_coefficients(0)
        ' stepu is still all zeros here, so pastthermostep receives the internal force at zero
        ' increment, the start point of the force ramp.
        createGlobalF(stepu, pastthermostep)

        Do While distanceDone < 1
            ' Trims the last substep so the total never passes 1; with distanceDone 0.875 and
            ' distancestep 0.25 the substep becomes 0.125.
            distancestep = Math.Min(distancestep, Math.Round(1 - distanceDone, 7))
            reduceStep = 0
            tolerance = 100000
            For i = 0 To loadvector.GetUpperBound(0)
                ' Linear ramp between the starting internal force and the stage load; with
                ' pastthermostep 2, load 10, distanceDone 0.25 and distancestep 0.25 the target is
                ' 2 + 0.5 * 8 = 6.
                usubstep(i) = pastthermostep(i) + (distanceDone + distancestep) * (loadvector(i) - pastthermostep(i))
            Next
            'set temperature and prestress coefficients if temperature change or other predefined prestress is determined
            set_prestress_coefficients(distanceDone + distancestep)
            'applyImposedStressStates
            Me.Apply_imposedStressStates(distanceDone + distancestep)
            ' r1 is the residual measured with stepload. It is the reference against which the
            ' carried-over increment in stepu is judged.
            r1 = du_error(stepload, usubstep, iterload)
            ' Floors the reference residual at 5 so a tiny starting residual cannot make the
            ' convergence target unreachably small; with r1 = 2 the target becomes
            ' SubstepingTolerance * 5.
            r2 = Math.Max(r1, 5.0)
            'if the error of the current step displacement is greater than r1 then I apply the line search
            If du_error(stepu, usubstep, iterload) > r1 Then
                ' Scales stepu, the increment kept from the last converged substep or quartered
                ' after a failure, when it gives a larger error than r1.
                linesearch_DU_init(stepu, iterload, usubstep, r1)
            End If
            ' Imposed displacements are applied for this substep's fraction only, since stepu
            ' holds the increment and not the total.
            Apply_imposedDisplacement(stepu, distancestep)


            ' 0 runs full tangent iterations, 1 keeps the initial stiffness, 2 keeps the initial
            ' stiffness with least-squares acceleration.
            Select Case SolverAlgorithm
                Case 0 ' standard
                    ' Arguments bind by position: reduceStep fills the iterations parameter, so it
                    ' counts this substep's iterations after being reset above, and hasThermo
                    ' fills reduceStep. The Boolean FailedToconverge is bound to a Double
                    ' parameter, so the -1 a solver writes comes back as True.
                    tangent_solve_step(stepu, iterDisp, usubstep, reduceStep, tolerance, r2, distanceDone, distancestep, hasThermo, FailedToconverge)
                Case 1
                    modified_solve_step(stepu, iterDisp, usubstep, reduceStep, tolerance, r2, distanceDone, distancestep, hasThermo, FailedToconverge)
                Case 2
                    Krulov_solve_step(stepu, iterDisp, usubstep, reduceStep, tolerance, r2, distanceDone, distancestep, hasThermo, FailedToconverge)

            End Select

            ' Cancellation is checked only between substeps, so a running solve finishes before
            ' the stop takes effect.
            If worker.CancellationPending Then
                FailedToconverge = True
                Me.OutPutNonConvergingNodes(distancestep, New List(Of Integer))
                Exit Do
            ElseIf Not FailedToconverge Then
                ' Rounding to 7 digits keeps the sum of fractions exact enough for the < 1 test.
                ' For example, 0.1 + 0.2 becomes 0.3 rather than 0.30000000000000004.
                distanceDone = Math.Round(distanceDone + distancestep, 7)
                ' iterDisp keeps the committed increment so a later failed substep can restart
                ' from a quarter of it, while stepu is left in place as the starting guess for the
                ' next substep.
                For i2 = 0 To Ndofs - 1
                    u(i2) += stepu(i2)
                    iterDisp(i2) = stepu(i2)
                Next
            ElseIf distancestep > minsubstep Then
                ConsoleWrite("Try decrease of substep.")
                ' Quartering the fraction, for example 0.25 becomes 0.0625, is repeated on each
                ' failure until it is no longer above minsubstep.
                distancestep /= 4
                For i2 = 0 To stepu.Count - 1

                    ' The starting guess is scaled by the same factor as the fraction, keeping it
                    ' proportional to the smaller load increment.
                    stepu(i2) = iterDisp(i2) / 4.0
                Next
                ' Cleared so the retry starts as not failed; the solvers only ever set the flag.
                FailedToconverge = False
            Else
                ' The substep is already at or below minsubstep, so the stage is abandoned with
                ' distanceDone at the last committed fraction.
                Me.OutPutNonConvergingNodes(distancestep, New List(Of Integer))
                Exit Do
            End If
        Loop
        If FailedToconverge Then
            ' PercentageFail receives a fraction between 0 and 1, not a percentage; 0.5 means half
            ' the stage was committed.
            PercentageFail = distanceDone
        End If
        finalizeEQDOF_imposedDisplacement(u)


    End Sub
    ''' <summary>
    ''' Full Newton iteration: each call to dynamicStorageCSRassemblyLSS assembles and solves with
    ''' the current state, updating du and tolerance in place. The loop runs until the residual
    ''' falls below SubstepingTolerance * RelativeTolDenominator, and a NaN residual or a stalled
    ''' residual past MaxIterations marks failure.
    ''' </summary>
    Public Sub tangent_solve_step(ByRef du() As Double, ByRef dupr() As Double, ByRef stepload() As Double, ByRef iterations As Integer, ByRef tolerance As Double, ByRef RelativeTolDenominator As Double, ByRef distanceDone As Double _
, ByRef distancestep As Double, ByRef reduceStep As Double, ByRef FailedToconverge As Double)
        Dim tempresults As New List(Of Double)
        Do While tolerance >= Me.SubstepingTolerance * (RelativeTolDenominator)
            dynamicStorageCSRassemblyLSS(du, stepload, tolerance, SubstepingTolerance * RelativeTolDenominator)

            iterations += 1
            ' The residual history feeds the stall test, which compares the entry two iterations
            ' back with the latest.
            tempresults.Add(tolerance)
            If tolerance < (Me.SubstepingTolerance * RelativeTolDenominator) Then
                ConsoleWrite("Stage substep Converged at " & Math.Round(((distanceDone + distancestep) * 100), 1) & "% of total step" &
                " at " & iterations & " iterations.")
                Exit Sub
            End If
            ' Failure needs a NaN residual, or both conditions: more than MaxIterations iterations, and a residual
            ' drop over the last two iterations below 0.005 of the denominator. Reading Count - 3
            ' requires MaxIterations to be at least 2.
            If Double.IsNaN(tolerance) OrElse ((iterations > Me.MaxIterations) AndAlso
        ((tempresults(tempresults.Count - 3) - (tempresults(tempresults.Count - 1))) / RelativeTolDenominator) < 0.005) Then
                ConsoleWrite("Stage failed to Converge after " & iterations & " iterations, with tolerance:" & tolerance / RelativeTolDenominator)
                FailedToconverge = -1
                Exit Sub
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Modified Newton iteration: the initial stiffness is assembled once before the loop and
    ''' reused for every correction. Only the residual from createGlobalF and assemble_b_tol is
    ''' refreshed, so each iteration is cheaper than a tangent one but usually more are needed.
    ''' </summary>
    Public Sub modified_solve_step(ByRef du() As Double, ByRef dupr() As Double, ByRef stepload() As Double, ByRef iterations As Integer, ByRef tolerance As Double, ByRef RelativeTolDenominator As Double, ByRef distanceDone As Double _
, ByRef distancestep As Double, ByRef reduceStep As Double, ByRef FailedToconverge As Double)
        Dim tempresults As New List(Of Double)
        Dim indexes(Me.NfreeDofs) As Integer
        Dim indices(1) As Integer
        Dim values(1) As Double
        Dim N As Integer
        ' Fills the compressed row arrays indexes, indices and values, with N, that every
        ' solve_step call in this substep reuses.
        assemble_initial_stiffness(indexes, indices, values, N)
        Dim iterload(NfreeDofs - 1) As Double
        Do While tolerance >= Me.SubstepingTolerance * (RelativeTolDenominator)
            createGlobalF(du, iterload)
            tolerance = assemble_b_tol(stepload, iterload)

            ' Convergence is checked before solving, so the increment already in du can be
            ' accepted with no correction; element state is then updated from it.
            If tolerance < (Me.SubstepingTolerance * RelativeTolDenominator) Then
                ConsoleWrite("Stage substep Converged at " & Math.Round(((distanceDone + distancestep) * 100), 1) & "% of total step" &
                " at " & iterations & " iterations.")
                Me.update_all_elements()
                Exit Sub
            End If
            ' Applies one correction to du from the fixed stiffness and the current residual
            ' iterload.
            solve_step(du, iterload, indices, indexes, values, N)

            iterations += 1
            tempresults.Add(tolerance)

            ' Unlike the tangent solver, failure here needs no stall test: exceeding MaxIterations
            ' alone is enough.
            If iterations > Me.MaxIterations Or Double.IsNaN(tolerance) Then
                ConsoleWrite("Stage failed to Converge after " & iterations & " iterations, with tolerance:" & tolerance / RelativeTolDenominator)
                FailedToconverge = -1
                Exit Sub
            End If

        Loop

    End Sub
    ''' <summary>
    ''' Same modified Newton loop as modified_solve_step, but the iteration cap is a fixed 100
    ''' instead of MaxIterations.
    ''' </summary>
    Public Sub modified_solve_step_Dyna(ByRef du() As Double, ByRef dupr() As Double, ByRef stepload() As Double, ByRef iterations As Integer, ByRef tolerance As Double, ByRef RelativeTolDenominator As Double, ByRef distanceDone As Double _
, ByRef distancestep As Double, ByRef reduceStep As Double, ByRef FailedToconverge As Double)
        Dim tempresults As New List(Of Double)
        Dim indexes(Me.NfreeDofs) As Integer
        Dim indices(1) As Integer
        Dim values(1) As Double
        Dim N As Integer
        assemble_initial_stiffness(indexes, indices, values, N)
        Dim iterload(NfreeDofs - 1) As Double
        Do While tolerance >= Me.SubstepingTolerance * (RelativeTolDenominator)
            createGlobalF(du, iterload)
            tolerance = assemble_b_tol(stepload, iterload)

            If tolerance < (Me.SubstepingTolerance * RelativeTolDenominator) Then
                ConsoleWrite("Stage substep Converged at " & Math.Round(((distanceDone + distancestep) * 100), 1) & "% of total step" &
                " at " & iterations & " iterations.")
                Me.update_all_elements()
                Exit Sub
            End If
            solve_step(du, iterload, indices, indexes, values, N)

            iterations += 1
            tempresults.Add(tolerance)


            If iterations > 100 Or Double.IsNaN(tolerance) Then
                ConsoleWrite("Stage failed to Converge after " & iterations & " iterations, with tolerance:" & tolerance / RelativeTolDenominator)
                FailedToconverge = -1
                Exit Sub
            End If

        Loop

    End Sub
    ''' <summary>
    ''' Modified Newton with acceleration. The stiffness is reassembled every Nvectors + 1
    ''' iterations, and between reassemblies each new correction is adjusted by a least-squares fit
    ''' over stored corrections. Qmat keeps differences of successive raw corrections and Hmat keeps
    ''' the corrections actually applied.
    ''' </summary>
    Public Sub Krulov_solve_step(ByRef du() As Double, ByRef dupr() As Double, ByRef stepload() As Double, ByRef iterations As Integer, ByRef tolerance As Double, ByRef RelativeTolDenominator As Double, ByRef distanceDone As Double _
, ByRef distancestep As Double, ByRef reduceStep As Double, ByRef FailedToconverge As Double)
        Dim tempresults As New List(Of Double)
        ' At most three stored columns; with fewer free DOFs the history is limited to that count
        ' so the least-squares system stays no wider than its height.
        Dim Nvectors As Integer = Math.Min(NfreeDofs, 3)
        ' Starting above Nvectors forces a stiffness assembly on the first pass.
        Dim N0 As Integer = Nvectors + 1
        Dim indexes(Me.NfreeDofs) As Integer
        Dim indices(1) As Integer
        Dim values(1) As Double
        Dim N As Integer


        Dim Qmat(NfreeDofs - 1, Nvectors) As Double
        Dim Hmat(NfreeDofs - 1, Nvectors) As Double

        Dim iterload(NfreeDofs - 1) As Double

        createGlobalF(du, iterload)
        tolerance = assemble_b_tol(stepload, iterload)

        ' If the carried-over increment already converges, elements are updated and the while-test
        ' below skips the loop.
        If tolerance < (Me.SubstepingTolerance * RelativeTolDenominator) Then
            ConsoleWrite("Stage substep Converged at " & Math.Round(((distanceDone + distancestep) * 100), 1) & "% of total step" &
                " at " & iterations & " iterations.")
            Me.update_all_elements()
        End If
        Dim pnulstep As New MathNet.Numerics.LinearAlgebra.Double.DenseVector(NfreeDofs)

        Do While tolerance >= Me.SubstepingTolerance * (RelativeTolDenominator)

            If N0 > Nvectors Then
                ' After reassembly N0 restarts at 0, so older columns are ignored; with Nvectors 3
                ' the stiffness is rebuilt after iterations using columns 0, 1, 2 and 3.
                assemble_initial_stiffness(indexes, indices, values, N)
                N0 = 0
            End If

            ' The raw correction for the current residual is returned in pnulstep and stored as
            ' column N0 of Qmat.
            solve_step_Krylov(pnulstep, iterload, indices, indexes, values, N)
            iterations += 1
            For i = 0 To NfreeDofs - 1
                Qmat(i, N0) = pnulstep(i)
            Next
            If N0 > 0 Then
                For i = 0 To NfreeDofs - 1
                    ' Turns the previous column into the difference between the previous raw
                    ' correction and this one.
                    Qmat(i, N0 - 1) = Qmat(i, N0 - 1) - pnulstep(i)
                Next

                Dim EqMat As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(NfreeDofs, N0)
                For i = 0 To NfreeDofs - 1
                    For j = 0 To N0 - 1
                        EqMat(i, j) = Qmat(i, j)
                    Next
                Next

                Dim lsqCoeffs As New MathNet.Numerics.LinearAlgebra.Double.DenseVector(N0)
                ' Least-squares coefficients c minimising the misfit between Qmat times c and the
                ' new raw correction, over the N0 columns stored since the last reassembly.
                lsqCoeffs = EqMat.QR().Solve(pnulstep)
                For i = 0 To NfreeDofs - 1
                    For j = 0 To N0 - 1
                        ' Adds (Hmat - Qmat) times c to the raw correction, blending in the
                        ' applied steps from earlier iterations.
                        pnulstep(i) += Hmat(i, j) * lsqCoeffs(j) - Qmat(i, j) * lsqCoeffs(j)
                    Next
                Next

            End If
            Dim dupSlaves(NDofs - 1) As Double
            Dim dup(NDofs - 1) As Double
            For i2 = 0 To NfreeDofs - 1
                ' Moves the correction from free-DOF numbering to global DOF numbering; unmapped
                ' DOFs stay zero.
                dup(MappingSchemeInv(i2)) = pnulstep(i2)
            Next
            For i2 = 0 To Me.NDofs - 1
                ' A DOF with a SlavingMap entry other than -1 takes the correction of the DOF it
                ' points to; -1 keeps its own.
                If SlavingMap(i2) <> -1 Then
                    dupSlaves(i2) += dup(SlavingMap(i2))
                Else
                    dupSlaves(i2) += dup(i2)
                End If
            Next

            ' Fixed unit step length, so the corrected step is added to du in full.
            Dim r As Double = 1.0
            For i2 = 0 To NDofs - 1
                du(i2) += r * dupSlaves(i2)
            Next

            For i = 0 To NfreeDofs - 1
                ' Stores the applied step for use in later least-squares corrections.
                Hmat(i, N0) = pnulstep(i)
            Next

            createGlobalF(du, iterload)
            tolerance = assemble_b_tol(stepload, iterload)
            tempresults.Add(tolerance)

            ' Advancing N0 here is what triggers reassembly once it passes Nvectors.
            N0 += 1
            If tolerance < (Me.SubstepingTolerance * RelativeTolDenominator) Then
                ConsoleWrite("Stage substep Converged at " & Math.Round(((distanceDone + distancestep) * 100), 1) & "% of total step" &
                " at " & iterations & " iterations.")
                Me.update_all_elements()
                Exit Sub
            End If
            If iterations > Me.MaxIterations Or Double.IsNaN(tolerance) Then
                ConsoleWrite("Stage failed to Converge after " & iterations & " iterations, with tolerance:" & tolerance / RelativeTolDenominator)
                FailedToconverge = -1
                Exit Sub
            End If

        Loop

    End Sub
    ''' <summary>
    ''' Writes the compressed matrix arrays and right-hand side to four text files under outputUrl,
    ''' one value per line. Only the first NNZ entries of Av and Vs are written, and all of xa and
    ''' b.
    ''' </summary>
    Public Sub PlotCRSmatrix(ByRef b() As Double, ByRef Av() As Integer, ByRef xa() As Integer, ByRef Vs() As Double, NNZ As Integer)


        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTAv.txt"))
            For i = 0 To NNZ - 1
                outputFile.WriteLine(Av(i))

            Next
        End Using
        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTvs.txt"))
            For i = 0 To NNZ - 1
                outputFile.WriteLine(Vs(i))

            Next
        End Using
        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTxa.txt"))
            For i = 0 To xa.GetUpperBound(0)
                outputFile.WriteLine(xa(i))

            Next
        End Using
        Using outputFile As New StreamWriter(outputUrl & Convert.ToString("/OUTb.txt"))
            For i = 0 To b.GetUpperBound(0)
                outputFile.WriteLine(b(i))

            Next
        End Using
    End Sub
    ''' <summary>
    ''' Krylov-accelerated iteration for one time step. The residual includes mass and damping
    ''' contributions from calculateKdyn_times_dx. The matrix used for each correction is the
    ''' assembled stiffness plus scaled mass and damping, rebuilt every iteration from the last
    ''' assembly, with a fixed cap of 100 iterations.
    ''' </summary>
    Public Sub Krulov_solve_step_Dyna(ByRef du() As Double, ByRef dt As Double, ByRef Mmass As sparseMatrix, ByRef Cdamp As sparseMatrix, ByRef stepload() As Double, ByRef iterations As Integer, ByRef tolerance As Double, ByRef RelativeTolDenominator As Double, ByRef timestep As Double, ByRef FailedToconverge As Double)
        Dim tempresults As New List(Of Double)
        Dim Nvectors As Integer = Math.Min(NfreeDofs, 3)
        Dim N0 As Integer = Nvectors + 1
        Dim indexes(Me.NfreeDofs) As Integer
        Dim indices(1) As Integer
        Dim values(1) As Double
        Dim N As Integer


        Dim Qmat(NfreeDofs - 1, Nvectors) As Double
        Dim Hmat(NfreeDofs - 1, Nvectors) As Double

        Dim iterload(NfreeDofs - 1) As Double

        createGlobalF(du, iterload)
        ' Adds the inertia and damping forces for du and dt to iterload before the residual is
        ' formed, so equilibrium includes dynamic terms.
        calculateKdyn_times_dx(iterload, du, dt, Mmass, Cdamp)
        tolerance = assemble_b_tol(stepload, iterload)

        If tolerance < (Me.SubstepingTolerance * RelativeTolDenominator) Then
            ConsoleWrite("Stage substep Converged at time step t=" & timestep & " sec " & " at " & iterations & " iterations.")
            Me.update_all_elements()
        End If
        Dim pnulstep As New MathNet.Numerics.LinearAlgebra.Double.DenseVector(NfreeDofs)

        Do While tolerance >= Me.SubstepingTolerance * (RelativeTolDenominator)

            If N0 > Nvectors Then
                assemble_initial_stiffness(indexes, indices, values, N)
                N0 = 0
            End If

            Dim Apx As sparseMatrix

            ' Empty mass or damping matrices are skipped rather than added with zero effect.
            If Cdamp.NNZ = 0 And Mmass.NNZ = 0 Then
                Apx = New sparseMatrix(indexes, indices, values, N, True)
            ElseIf Cdamp.NNZ = 0 Then
                Dim tempM As New sparseMatrix(indexes, indices, values, N, True)
                ' Mass factor 1 / (betaN * dt^2) matches the Newmark effective stiffness; with
                ' betaN 0.25 and dt 0.01 it is 40000.
                Apx = sparsematrixOps.Add(tempM, Mmass, 1.0, 1 / betaN / dt ^ 2)
            ElseIf Mmass.NNZ = 0 Then
                Dim tempM As New sparseMatrix(indexes, indices, values, N, True)
                ' Damping factor gammaN / (betaN * dt); with gammaN 0.5, betaN 0.25 and dt 0.01 it
                ' is 200.
                Apx = sparsematrixOps.Add(tempM, Cdamp, 1.0, gammaN / betaN / dt)
            Else
                Dim tempM As New sparseMatrix(indexes, indices, values, N, True)
                Apx = sparsematrixOps.Add(tempM, Mmass, 1.0, 1 / betaN / dt ^ 2)
                Apx = sparsematrixOps.Add(Apx, Cdamp, 1.0, gammaN / betaN / dt)
            End If

            ' Builds the row pointer array xa that the Krylov solve reads alongside nR and V.
            Apx.calcXa()

            solve_step_Krylov(pnulstep, iterload, Apx.nR, Apx.xa, Apx.V, N)
            iterations += 1
            For i = 0 To NfreeDofs - 1
                Qmat(i, N0) = pnulstep(i)
            Next
            If N0 > 0 Then
                For i = 0 To NfreeDofs - 1
                    Qmat(i, N0 - 1) = Qmat(i, N0 - 1) - pnulstep(i)
                Next

                Dim EqMat As New MathNet.Numerics.LinearAlgebra.Double.DenseMatrix(NfreeDofs, N0)
                For i = 0 To NfreeDofs - 1
                    For j = 0 To N0 - 1
                        EqMat(i, j) = Qmat(i, j)
                    Next
                Next

                Dim lsqCoeffs As New MathNet.Numerics.LinearAlgebra.Double.DenseVector(N0)
                ' Same least-squares fit over stored corrections as in Krulov_solve_step, here
                ' against corrections from the effective dynamic matrix.
                lsqCoeffs = EqMat.QR().Solve(pnulstep)
                For i = 0 To NfreeDofs - 1
                    For j = 0 To N0 - 1
                        pnulstep(i) += Hmat(i, j) * lsqCoeffs(j) - Qmat(i, j) * lsqCoeffs(j)
                    Next
                Next

            End If
            Dim dupSlaves(NDofs - 1) As Double
            Dim dup(NDofs - 1) As Double
            For i2 = 0 To NfreeDofs - 1
                dup(MappingSchemeInv(i2)) = pnulstep(i2)
            Next
            For i2 = 0 To Me.NDofs - 1
                If SlavingMap(i2) <> -1 Then
                    dupSlaves(i2) += dup(SlavingMap(i2))
                Else
                    dupSlaves(i2) += dup(i2)
                End If
            Next

            Dim r As Double = 1.0
            For i2 = 0 To NDofs - 1
                du(i2) += r * dupSlaves(i2)
            Next

            For i = 0 To NfreeDofs - 1
                Hmat(i, N0) = pnulstep(i)
            Next

            ' The residual is rebuilt with the dynamic terms each iteration, matching the initial
            ' residual above.
            createGlobalF(du, iterload)
            calculateKdyn_times_dx(iterload, du, dt, Mmass, Cdamp)
            tolerance = assemble_b_tol(stepload, iterload)
            tempresults.Add(tolerance)

            N0 += 1
            If tolerance < (Me.SubstepingTolerance * RelativeTolDenominator) Then
                ConsoleWrite("Stage substep Converged at time step t=" & timestep & " sec " & " at " & iterations & " iterations.")
                Me.update_all_elements()
                Exit Sub
            End If
            If iterations > 100 Or Double.IsNaN(tolerance) Then
                ConsoleWrite("Stage failed to Converge after " & iterations & " iterations, with tolerance:" & tolerance / RelativeTolDenominator)
                FailedToconverge = -1
                Exit Sub
            End If

        Loop

    End Sub

End Class
