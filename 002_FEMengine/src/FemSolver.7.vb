Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics.LinearAlgebra.Storage


Partial Public Class FemSolver

    ' or it stores the independent dof on which the current one is slaved

    Sub SolveConsolidationProblem(ByRef loadpatternid As Integer, ByRef FailedToconverge As Boolean, dt As Double, Nsteps As Integer)
        ConsoleWrite("Stage:  " & currentStage - 1 & " Consolidation analysis initiation ...")
        Dim GlobalF(NfreeDofs - 1) As Double
        Dim Globaldisp(NDofs - 1) As Double, n As Integer, m As Integer

        For lc = 0 To FemStages(currentStage).PointLoads.Count - 1
            For j = 0 To FemStages(currentStage).PointLoads(lc).S.Count - 1
                n = MappingScheme(Nodes(FemStages(currentStage).PointLoads(lc).nodeId - 1).initialDof - 1 + j)
                ' Loads on a slaved dof go to its master's equation. Loads landing on a
                ' constrained dof (index of NfreeDofs or more) are dropped.
                If SlavingMap(MappingSchemeInv(n)) <> -1 Then n = MappingScheme(SlavingMap(MappingSchemeInv(n)))
                If n <= NfreeDofs - 1 Then
                    GlobalF(n) += FemStages(currentStage).PointLoads(lc).S(j)
                End If
            Next j
        Next lc

        ''assemble body forces here
        For ie = 0 To elements.Count - 1
            If elements(ie).isElementOn Then
                If elements(ie).hasBodyForce = True Then
                    Dim Bodyforces = CType(elements(ie).getBodyForce, DenseMatrix)
                    For j = 0 To elements(ie).NumNodes - 1
                        For jj = 0 To elements(ie).NumDofs - 1
                            m = MappingScheme(Nodes(elements(ie).nodesId(j) - 1).initialDof - 1 + jj)
                            If SlavingMap(MappingSchemeInv(m)) <> -1 Then m = MappingScheme(SlavingMap(MappingSchemeInv(m)))
                            If m < NfreeDofs Then
                                ' Element vectors are node-major: with NumDofs = 2, node 1 dof 1
                                ' is row 3.
                                GlobalF(m) += Bodyforces(elements(ie).NumDofs * j + jj, 0)
                            End If
                        Next jj
                    Next j
                End If
                If elements(ie).hasDistributedLoad = True Then
                    Dim DistLoad = CType(elements(ie).getDistributedLoad, DenseMatrix)
                    For j = 0 To elements(ie).NumNodes - 1
                        For jj = 0 To elements(ie).NumDofs - 1
                            m = MappingScheme(Nodes(elements(ie).nodesId(j) - 1).initialDof - 1 + jj)
                            If SlavingMap(MappingSchemeInv(m)) <> -1 Then m = MappingScheme(SlavingMap(MappingSchemeInv(m)))
                            If m < NfreeDofs Then
                                GlobalF(m) += DistLoad(elements(ie).NumDofs * j + jj, 0)
                            End If
                        Next jj
                    Next j
                End If

            End If
        Next ie
        ' Globaldisp starts at zero, so the output holds the displacement gained in this stage
        ' only.
        stageSolverConsolidation(Globaldisp, GlobalF, FailedToconverge, dt, Nsteps)
        OutPutDisp(Globaldisp, currentStage)

    End Sub

    Sub stageSolverConsolidation(ByRef u As Double(), ByRef loadvector As Double(), ByRef FailedToconverge As Boolean, dt As Double, N As Double)
        'Substepping procedure using Newton-Raphson Method to solve the nonlinear system
        Dim totaldofs = NDofs 'contains the constrained dofs
        Dim Globaldisp(totaldofs - 1) As Double
        Dim incr(u.GetUpperBound(0)) As Double
        Dim totalLoad(loadvector.GetUpperBound(0)) As Double
        ' Excess pressures are accumulated from zero within the stage and indexed by node.
        Dim Consx(Nconsolfree + NconsolConstrained + NconsolInactive - 1) As Double
        Dim Consxo(Nconsolfree + NconsolConstrained + NconsolInactive - 1) As Double
        ' Computed once per stage, and the same qo is added in every time step.
        calculateQoInitial(Consxo)

        For ii = 1 To N
            ' Each time step restarts the relative denominator at 5, and the first Newton
            ' iteration may raise it.
            Dim funcval As Double = 5 'determines the relative tolerance denominatot in the iterative solver
            Dim du(NDofs - 1) As Double
            Dim dp(Nconsolfree + NconsolConstrained + NconsolInactive - 1) As Double
            ' A large start value makes the Newton loop run at least once and forces the first
            ' solve.
            Dim acceptancetol As Double = 100000 'Set the acceptance tolerance
            tangent_solve_step_Consolidation(Consxo, du, dp, dt, ii, loadvector, Consx, acceptancetol, funcval, FailedToconverge)


            ' A failed step is not added to u or Consx, and the pressures from the last converged
            ' step are still written out below.
            If FailedToconverge = True Then Exit For
            ' displacements
            For j = 0 To NDofs - 1
                u(j) += du(j)
            Next j

            'update the ni vectors
            For j = 0 To Nconsolfree + NconsolConstrained + NconsolInactive - 1
                Consx(j) += dp(j)
            Next j

        Next ii
        updatePexcess(Consx)
    End Sub
    Sub RecordMatrix(ByRef url As String, ByRef nR As Integer(), ByRef Nc As Integer(), ByRef V As Double())
        Using file As New System.IO.StreamWriter(url)
            For i = 0 To nR.GetUpperBound(0)
                ' Written 1-based as "row  column  value".
                file.WriteLine(nR(i) + 1 & "  " & Nc(i) + 1 & "  " & V(i))
            Next
        End Using
    End Sub
    Sub RecordMatrixxa(ByRef url As String, ByRef xa As Integer(), ByRef Nc As Integer(), ByRef V As Double())
        Dim nR(V.GetUpperBound(0)) As Integer
        Dim c = 0.0
        ' Expands CSR row pointers into a row index for each entry. For example, xa = 0, 2, 5
        ' gives rows 0, 0, 1, 1, 1.
        For i = 1 To xa.GetUpperBound(0)
            For j = 1 To xa(i) - xa(i - 1)
                nR(c) = i - 1
                c += 1
            Next
        Next
        Using file As New System.IO.StreamWriter(url)
            For i = 0 To nR.GetUpperBound(0)
                file.WriteLine(nR(i) + 1 & "  " & Nc(i) + 1 & "  " & V(i))
            Next
        End Using
    End Sub

    Sub createGlobalF_consolidation(ByRef du As Double(), ByRef b As Double())
        '            '* This function assembles the global vector b.
        '            '* It loops on the elements, allocates the local

        StartTime = Now
        Dim j As Integer, N As Integer, notmember As Integer, start As Integer
        ' Only the displacement rows are cleared, so pressure rows of b keep their earlier
        ' contents.
        For i = 0 To NfreeDofs - 1 '  initialize b
            b(i) = 0
        Next i
        For iii = 0 To elements.Count - 1
            If elements(iii).isElementOn Then
                N = elements(iii).NumDofs
                j = elements(iii).NumNodes
                notmember = N * j
                Dim location(notmember - 1) As Integer
                Dim dispdd As DenseMatrix = DenseMatrix.Create(notmember, 1, 0.0)
                For jj = 0 To elements(iii).NumNodes - 1
                    start = Nodes(elements(iii).nodesId(jj) - 1).initialDof - 1
                    For i = 0 To N - 1
                        location(N * jj + i) = MappingScheme(start + i)
                        dispdd(N * jj + i, 0) = du(start + i)
                    Next
                Next
                For i = 0 To notmember - 1
                    If SlavingMap(MappingSchemeInv(location(i))) <> -1 Then
                        location(i) = MappingScheme(SlavingMap(MappingSchemeInv(location(i))))
                    End If
                Next
                Dim localfroce As DenseMatrix = DenseMatrix.Create(notmember, 1, 0.0)
                elements(iii).calculateForceConsol(dispdd, localfroce)
                ''In this part follow the assembly for the Unconstrained DOFs
                '' Identify the equations for the Unconstrained DOFs
                For jj = 0 To notmember - 1
                    If location(jj) < NfreeDofs Then
                        b(location(jj)) += localfroce(jj, 0)
                    End If
                Next jj
            End If
        Next iii
    End Sub


    Sub tangent_solve_step_Consolidation(ByRef qo As Double(), ByRef du As Double(), ByRef dp As Double(), ByRef dt As Double, ByRef ts As Double,
ByRef loadvector As Double(), ByRef po As Double(), ByRef tolerance As Double, ByRef RelativeTolDenominator As Double, ByRef FailedToconverge As Double)
        Dim tols As New List(Of Double)
        Dim iteration As Integer = 0
        Dim dpLCi(0 To dp.GetUpperBound(0)) As Integer  'length of H columns indices
        Dim dpLCj(0 To dp.GetUpperBound(0)) As Integer                 'length of H columns indices
        Dim dpLRx(0 To dp.GetUpperBound(0)) As Integer    'length of H rows indices
        Dim dpLv(0 To dp.GetUpperBound(0)) As Double      'length of H values
        calculateHmatrix(dpLCi, dpLCj, dpLRx, dpLv)
        Dim Mi(0 To dp.GetUpperBound(0)) As Double    'length of M columns indices
        Dim Mj(0 To dp.GetUpperBound(0)) As Double                 'length of M columns indices
        Dim Mv(0 To dp.GetUpperBound(0)) As Double      'length of M values
        calculateSmatrix(Mi, Mj, Mv)

        Dim Lfi(0 To dp.GetUpperBound(0)) As Integer  'length of L columns indices
        Dim Lfj(0 To dp.GetUpperBound(0)) As Integer                 'length of L columns indices
        Dim Lfv(0 To dp.GetUpperBound(0)) As Double      'length of L values
        calculateLmatrix(Lfi, Lfj, Lfv)

        Dim Qovector(0 To dp.GetUpperBound(0)) As Double
        'calculate the 0 concentration diffussion term based on the Pold (RHS side) if the step is > 1 
        If ts > 1 Then calculateQo(Qovector, po, dpLCi, dpLCj, dpLv)
        For i = 0 To dp.GetUpperBound(0)
            Qovector(i) = dt * (Qovector(i) + qo(i))
        Next i
        Dim tcheck As Boolean = True
        'Newton-Raphson Solver
        ' this do loop follows the newton-Raphson convergence criterion, to both substep the time-step
        ' and also iterate upon the tolerance at anytime step
        Do While tolerance >= SubstepingTolerance * RelativeTolDenominator
            Dim dptest(NfreeDofs - 1) As Double
            'calculate the F^t+1 at the A step
            For i = 0 To Lfv.GetUpperBound(0)
                ' Coupling force L * (po + dp) from the accumulated pressures plus this step's
                ' increments. It is rebuilt each iteration because dp changes, and it is
                ' subtracted from the residual.
                dptest(Lfi(i)) += Lfv(i) * (dp(MappingSchemeInvConsol(Lfj(i))) + po(MappingSchemeInvConsol(Lfj(i))))
            Next i
            '============================================================================
            ' assemble Stiffness matrix and calculate new r-vector in this step
            ' Note that the 'dynamicStorageCSRassembly use the previously stored data
            ' to compute the CSR sparsity pattern and assemble the global stiffness
            '==============================================================================
            dynamicStorageCSRassemblyLSS_consolidation(dptest, du, dp, loadvector, Qovector, dt, tolerance, SubstepingTolerance * RelativeTolDenominator, RelativeTolDenominator, tcheck, dpLCj, dpLRx, dpLv, Lfi, Lfj, Lfv)
            iteration += 1
            tols.Add(tolerance)
            ' tolerance here is the residual measured at the start of this assembly, before its
            ' solve.
            If tolerance < SubstepingTolerance * RelativeTolDenominator Then
                ConsoleWrite("timestep t= " & ts * dt & " days" & "  Converged at " & iteration & " iterations.")


                Exit Sub
            Else
                tcheck = False
                ' Failure is declared after MaxIterations + 1 assemblies. Elements are still
                ' updated before leaving.
                If iteration > MaxIterations Or Double.IsNaN(tolerance) Then
                    ConsoleWrite("Stage failed to Converge" & " after " & iteration & " iterations, with tolerance:" & tolerance / RelativeTolDenominator)
                    For i = 0 To elements.Count - 1
                        If elements(i).isElementOn Then
                            elements(i).update()
                        End If
                    Next i
                    ' Assigning -1 makes the value copied back to the caller's Boolean argument
                    ' read True.
                    FailedToconverge = -1
                    Exit Sub
                End If
            End If

        Loop
    End Sub

    Sub dynamicStorageCSRassemblyLSS_consolidation(ByRef L_dp As Double(),
ByRef du As Double(), ByRef dp As Double(), ByRef loadvector As Double(), ByRef qvector As Double(),
dt As Double, ByRef tolerance As Double, SolverAcceptanceTolerance As Double, ByRef relativeDenominator As Double, first_iter As Boolean,
ByRef Hj As Integer(), ByRef Hxa As Integer(), ByRef Hv As Double(),
ByRef Li As Integer(), ByRef Lj As Integer(), ByRef Lv As Double())
        Dim StartTime As Date = Now
        'In this Module we implement the Compressed Sparse Row matrix method
        ' for direct assemblage of the Global Sparse Stiffness Matrix
        ' Module is also implementing a vector storage that hold the sparsity pattern
        ' needed to construct the Global Stiffness Matrixduring assembly 
        ' The Vector rowip implements the exact size of rows in the Global Sparse Stiffness 
        ' Matrix. Storage requirements are Nstorage = NDofs*(BW/2+2)
        ' update vectors r And u after iteration i
        ' Now begins its creation
        Dim i As Integer, j As Integer, jj As Integer
        Dim N As Integer
        Dim notmember As Integer, start As Integer
        ' One list per global row: free displacement dofs come first, then free pressures at
        ' offset NfreeDofs. Duplicate columns are allowed here and summed during compaction.
        Dim ixpos(NfreeDofs + Nconsolfree - 1) As List(Of Integer) ' we create a list of dof that interact with each dof
        Dim jypos(NfreeDofs + Nconsolfree - 1) As List(Of Double) ' we create a list of dof that interact with each dof
        Dim NR(NfreeDofs + Nconsolfree - 1) As Double
        For i = 0 To ixpos.Length - 1
            ixpos(i) = New List(Of Integer)
            jypos(i) = New List(Of Double)
        Next i
        StartTime = Now

        For iii = 0 To elements.Count - 1
            If elements(iii).isElementOn Then
                N = elements(iii).NumDofs
                ' denote number of nodes
                j = elements(iii).NumNodes
                ' denote number of dofs
                notmember = N * j

                Dim location(notmember - 1) As Integer
                Dim dispdd As DenseMatrix = DenseMatrix.Create(notmember, 1, 0.0)
                For jj = 0 To elements(iii).NumNodes - 1
                    start = Nodes(elements(iii).nodesId(jj) - 1).initialDof - 1
                    For i = 0 To N - 1
                        location(N * jj + i) = MappingScheme(start + i)
                        dispdd(N * jj + i, 0) = du(start + i)
                    Next
                Next
                For i = 0 To notmember - 1
                    If SlavingMap(MappingSchemeInv(location(i))) <> -1 Then
                        location(i) = MappingScheme(SlavingMap(MappingSchemeInv(location(i))))
                    End If
                Next

                ''Create a local matrix to store stiffness
                Dim localstiff As DenseMatrix = DenseMatrix.Create(notmember, notmember, 0.0)
                Dim localforce As DenseMatrix = DenseMatrix.Create(notmember, 1, 0.0)
                'calculates for element the stiffness matrix and pushes it to the rowip
                elements(iii).calculateStiffnessForceConsol(dispdd, localstiff, localforce)

                ''In this part follow the assembly for the Unconstrained DOFs
                '' Identify the equations for the Unconstrained DOFs
                For jj = 0 To notmember - 1
                    'Lines are fixed, columns change
                    If location(jj) < NfreeDofs Then
                        For ii = 0 To notmember - 1
                            'Lines are fixed, columns change
                            If location(ii) < NfreeDofs Then
                                ixpos(location(jj)).Add(location(ii))
                                jypos(location(jj)).Add(localstiff(ii, jj))
                            End If
                        Next ii
                        NR(location(jj)) += localforce(jj, 0)
                    End If
                Next jj
                If elements(iii).hasFlow Then
                    Dim nodehasZeroPressure(j - 1) As Integer
                    ' we update the global stiffness matrix by computing the permeability part
                    For jj = 0 To j - 1
                        ' One pressure per node, indexed by node id. A mapped index of Nconsolfree
                        ' or more is a prescribed zero pressure with no equation.
                        nodehasZeroPressure(jj) = MappingSchemeConsol(elements(iii).nodesId(jj) - 1)
                    Next
                    For ii = 0 To j - 1
                        For jj = 0 To j - 1
                            If nodehasZeroPressure(ii) < Nconsolfree AndAlso nodehasZeroPressure(jj) < Nconsolfree Then
                                ixpos(NfreeDofs + nodehasZeroPressure(ii)).Add(NfreeDofs + nodehasZeroPressure(jj))
                                ' Flow block scaled by -dt / unit weight of water. For example, dt
                                ' = 1, C = 1e-4 and 10 kN/m3 give -1e-5.
                                jypos(NfreeDofs + nodehasZeroPressure(ii)).Add(-dt * elements(iii).getCflow(ii, jj) / rho_gwater)
                            End If
                        Next
                    Next

                    ''add Lmatrix entries here
                    For ii = 0 To notmember - 1
                        ' Each coupling value is added twice, in a displacement row and in a
                        ' pressure row, so the two off-diagonal blocks are transposes of each
                        ' other.
                        For jj = 0 To j - 1
                            If location(ii) < NfreeDofs Then
                                If nodehasZeroPressure(jj) < Nconsolfree Then
                                    ixpos(location(ii)).Add(NfreeDofs + nodehasZeroPressure(jj))
                                    jypos(location(ii)).Add(elements(iii).getLcons(ii, jj))

                                    ixpos(NfreeDofs + nodehasZeroPressure(jj)).Add(location(ii))
                                    jypos(NfreeDofs + nodehasZeroPressure(jj)).Add(elements(iii).getLcons(ii, jj))
                                End If
                            End If
                        Next
                    Next
                End If
            End If
        Next iii

        TimeAssembly = Now.Subtract(StartTime).TotalSeconds
        StartTime = Now
        For ii = 0 To NfreeDofs - 1
            ' Residual = external load - internal force - pressure coupling force.
            NR(ii) = loadvector(ii) - NR(ii) - L_dp(ii)
        Next ii
        For jj = 0 To Nconsolfree - 1
            ' Pressure rows carry the source term qvector only on the first iteration. Later
            ' iterations leave them zero, because NR is newly allocated on every call, so they
            ' correct equilibrium only.
            If (first_iter = True) Then NR(NfreeDofs + jj) = qvector(jj)
        Next
        ' On the first iteration the incoming tolerance (100000 from the caller) is kept, so the
        ' coupled system is always solved once. After that it is the Euclidean norm of the
        ' displacement rows only; pressure rows never enter the norm.
        If first_iter = False Then
            tolerance = 0
            For ii = 0 To NfreeDofs - 1
                tolerance += NR(ii) ^ 2
            Next ii
            tolerance = Math.Sqrt(tolerance)
        End If


        ' The same threshold decides convergence in the caller. Elements are updated here, and not
        ' re-solved, in the same call in which the caller reports convergence.
        If tolerance > SolverAcceptanceTolerance Then
            ' ''================================================================================================================
            ' ''In this part we follow the step to create the linked list based CSR sparsity pattern from the preassembed cell vectors
            N = 0
            For ii = 1 To NfreeDofs + Nconsolfree
                N += ixpos(ii - 1).Count
            Next

            Dim R_xa = New Integer(NfreeDofs + Nconsolfree) {}
            Dim R_ja = New Integer(N - 1) {}
            Dim R_a = New Double(N - 1) {}
            Dim count = -1
            Dim temripos As Integer
            Dim tempjypos As Double

            ' Now lets sort the columns of each row

            For iii = 0 To NfreeDofs + Nconsolfree - 1
                ' Insertion sort of each row by column, moving the value along with its column.
                ' This makes equal columns adjacent so they can be merged below.
                For jjj = 1 To ixpos(iii).Count - 1
                    temripos = ixpos(iii)(jjj)
                    tempjypos = jypos(iii)(jjj)
                    i = jjj - 1
                    While i >= 0
                        If (ixpos(iii)(i) <= temripos) Then Exit While
                        ixpos(iii)(i + 1) = ixpos(iii)(i)
                        jypos(iii)(i + 1) = jypos(iii)(i)
                        i -= 1
                    End While
                    ixpos(iii)(i + 1) = temripos
                    jypos(iii)(i + 1) = tempjypos
                Next jjj
            Next iii
            ' ' Neglect multiple entries
            count = -1
            ' We sort this new array into ascent along the columns and perform a Sorting procedure
            For i = 0 To NfreeDofs + Nconsolfree - 1
                ' An empty row means no active element touches this free dof. The dof is shown to
                ' the user.
                If ixpos(i).Count = 0 Then
                    MsgBox(RenumberedDOFtoNodeDOF(i))
                    Exit Sub
                End If
                count += 1
                R_ja(count) = ixpos(i)(0)
                R_a(count) = jypos(i)(0)
                For jjj = 1 To ixpos(i).Count - 1
                    If ixpos(i)(jjj) = ixpos(i)(jjj - 1) Then
                        R_a(count) += jypos(i)(jjj)
                    Else
                        count += 1
                        R_ja(count) = ixpos(i)(jjj)
                        R_a(count) = jypos(i)(jjj)
                    End If
                Next jjj
                ' R_xa(0) stays 0 and R_xa(i + 1) is one past row i's last entry. For example,
                ' rows with 2 and 3 merged entries give 0, 2, 5.
                R_xa(i + 1) = count + 1
            Next i
            N = R_xa(R_xa.Count - 1)
            TimeMatrixCreation = Now.Subtract(StartTime).TotalSeconds

            'Here we prepare the Solver forward substitution to work
            StartTime = Now

            Dim Lv_dp(0 To NDofs - 1) As Double
            Dim reactions = New Double(NDofs - 1) {}
            Dim dpZeroPressures = New Double(Nconsolfree + NconsolConstrained + NconsolInactive - 1) {}
            Dim NRconsolfree(NfreeDofs + Nconsolfree - 1) As Double
            For i = 0 To NfreeDofs + Nconsolfree - 1
                NRconsolfree(i) = NR(i)
            Next i
            ''' the solver code here solves the system for dp
            Solvers.SuperLUsolve(R_a, NRconsolfree, R_ja, R_xa, N, NfreeDofs + Nconsolfree)
            ' Temp store the constrained dof displacements and map them onto the slaving map
            For i = 0 To NfreeDofs - 1
                ' Back to original dof order; constrained dofs keep a zero increment.
                Lv_dp(MappingSchemeInv(i)) = NRconsolfree(i)
            Next
            For i = 0 To NDofs - 1
                ' Slave dofs take the increment of their master dof. Despite its name, reactions
                ' holds the displacement increment.
                If SlavingMap(i) <> -1 Then
                    reactions(i) += Lv_dp(SlavingMap(i))
                Else
                    reactions(i) += Lv_dp(i)
                End If
            Next i
            ' Temp store the constrained consolidation pressure and map them onto the slaving map
            For i = 0 To Nconsolfree - 1
                ' Prescribed zero pressures keep a zero increment.
                dpZeroPressures(MappingSchemeInvConsol(i)) = NRconsolfree(NfreeDofs + i)
            Next i

            ' iterate until ResidualForce norm is smaller than a tolerance
            '
            'Initialize stepsize coefficient s to 1.0
            Dim stepsize As Double = 1.0
            Dim itercount As Integer = 1
            Dim fullIncr = CType(reactions.Clone(), Double())
            ' Step halving: the trial increment is accepted once the displacement residual norm is
            ' at most tolerance, which is the norm from before the solve. The loop stops after 10
            ' tries, and the last scaled increment is kept even if it never passed.
            Do
                ' update increment vectors:
                For i = 0 To reactions.GetUpperBound(0)
                    reactions(i) = stepsize * fullIncr(i)
                Next i
                Dim ddu = New Double(NDofs - 1) {}
                For i = 0 To reactions.GetUpperBound(0)
                    ddu(i) = du(i) + reactions(i)
                Next i
                createGlobalF_consolidation(ddu, NR)


                Dim qfinal = New Double(qvector.GetUpperBound(0)) {}
                If first_iter = True Then
                    For i = 0 To qfinal.GetUpperBound(0)
                        qfinal(i) = qvector(i)
                    Next
                End If
                Dim Ldp = New Double(NfreeDofs - 1) {}
                ' Recomputes the pressure increments from the current trial displacement increment
                ' and overwrites dpZeroPressures with them, so the pressures from the coupled
                ' solve are replaced on every pass. Ldp returns L times those pressure increments.
                calc_dp_for_du(dt, Ldp, dpZeroPressures, reactions, qfinal, Hj, Hxa, Hv, Li, Lj, Lv)
                ' calculate the residual force if decrement val for ddu is 1.0
                'calculate the new p field, 0 pressures, if ddu is applied
                For i = 0 To NfreeDofs - 1
                    NR(i) = loadvector(i) - NR(i) - Ldp(i) - L_dp(i)
                Next i
                ' Re-evaluate norm of residual force
                Dim funcval_iter = 0.0
                For i = 0 To NfreeDofs - 1
                    funcval_iter += NR(i) ^ 2
                Next i
                funcval_iter = Math.Sqrt(funcval_iter)
                ' Only the first Newton iteration sets the relative denominator: it rises from its
                ' starting value to the residual norm after the first update. For example, 5
                ' becomes 250 when that norm is 250, and later checks compare against
                ' SubstepingTolerance * 250.
                If first_iter = True Then relativeDenominator = Math.Max(relativeDenominator, funcval_iter)
                If funcval_iter <= tolerance Then
                    Exit Do
                Else
                    stepsize /= 2
                    itercount += 1
                End If
            Loop While itercount <= 10
            ''End by addind the increment displacement du to the displacement vector
            For j = 0 To NDofs - 1
                ' Accumulates into the step increments that the caller adds to u and Consx.
                du(j) += reactions(j)
            Next j
            For j = 0 To Nconsolfree + NconsolConstrained + NconsolInactive - 1
                dp(j) += dpZeroPressures(j)
            Next j

        Else
            For i = 0 To elements.Count - 1
                If elements(i).isElementOn Then
                    elements(i).update()
                End If
            Next i

        End If

    End Sub

    Sub calc_dp_for_du(ByRef dt As Double,
ByRef L_dp As Double(), ByRef dptest As Double(),
                       ByRef du As Double(), ByRef qo As Double(),
            ByRef Hj As Integer(),
            ByRef Hxa As Integer(), ByRef Hv As Double(),
            ByRef Li As Integer(), ByRef Lj As Integer(), ByRef Lv As Double())
        Dim QIncr = New Double(Nconsolfree - 1) {}
        For i = 0 To Nconsolfree - 1
            QIncr(i) = qo(i)
        Next
        For i = 0 To Lv.GetUpperBound(0)
            ' Li holds renumbered free dof indices while du is in original dof order, so
            ' MappingSchemeInv converts between them. Subtracts L-transpose times du from the
            ' source term.
            QIncr(Lj(i)) -= Lv(i) * du(MappingSchemeInv(Li(i)))
        Next i
        For i = 0 To QIncr.GetUpperBound(0)
            QIncr(i) /= -dt
        Next
        ' The nonzero count of H is the last row pointer entry.
        Solvers.SuperLUsolve(Hv, QIncr, Hj, Hxa, Hxa(Hxa.GetUpperBound(0)), Nconsolfree)
        For i = 0 To Lv.GetUpperBound(0)
            L_dp(Li(i)) += Lv(i) * QIncr(Lj(i))
        Next i
        For i = 0 To Nconsolfree - 1
            dptest(MappingSchemeInvConsol(i)) = QIncr(i)
        Next
    End Sub

    Sub updatePexcess(ByRef dp As Double())

        For ie = 0 To elements.Count - 1
            If elements(ie).isElementOn = True Then
                If elements(ie).hasFlow Then
                    Dim n = elements(ie).NumNodes
                    Dim eps(n - 1) As Integer
                    For [iN] = 0 To n - 1
                        eps([iN]) = elements(ie).nodesId([iN]) - 1
                    Next
                    Dim dc(n - 1) As Double
                    For [iN] = 0 To n - 1
                        ' dp is indexed by node id - 1, so it must hold one pressure per node in
                        ' node order.
                        dc([iN]) = dp(eps([iN]))
                    Next
                    elements(ie).updateConsolidation(dc)
                End If
            End If
        Next
    End Sub

End Class
