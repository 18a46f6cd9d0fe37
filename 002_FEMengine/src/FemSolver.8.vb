' Assembles the sparse matrices of a coupled displacement and pore-pressure finite element model,
' and steps a stage through a dynamic analysis. The matrix builders share one pattern. Each active
' element scatters its local entries into per-row lists keyed by renumbered free dof, each row is
' insertion-sorted by column, and repeated columns are summed into coordinate arrays of row,
' column and value. Node ids are 1-based and are mapped through MappingScheme or
' MappingSchemeConsol, and positions at or above NfreeDofs or Nconsolfree are prescribed and
' dropped. The dynamic solvers build mass and damping once, then at each step add the stage-start
' equilibrium load to the time-dependent load, solve for a displacement increment and advance the
' state by the Newmark rule in updateInitialConditions.
Imports System.ComponentModel
Imports MathNet
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports MathNet.Numerics.Differentiation
Imports MathNet.Numerics.Integration
Imports MathNet.Numerics.Control
Imports MathNet.Numerics.LinearAlgebra.Double.Solvers
Imports MathNet.Numerics.Random
Imports MathNet.Numerics.Statistics
Imports MathNet.Numerics.Interpolation
Imports System
Imports System.Runtime
Imports System.IO.Path
Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.Linq
Imports System.Math
Partial Public Class FemSolver


    ''' <summary>
    ''' Builds the flow matrix over the Nconsolfree free pore-pressure dofs as triplets Hi (row), Hj
    ''' (column) and Hv (value), with every element entry divided by rho_gwater. Hxa holds row
    ''' pointers: row i occupies Hxa(i) to Hxa(i + 1) - 1, and Hxa(0) stays 0. The triplet arrays
    ''' are sized to the count before duplicates are merged, so slots after the last written one
    ''' keep their default zero.
    ''' </summary>
    Public Sub calculateHmatrix(ByRef Hi As Int32(), ByRef Hj As Int32(), ByRef Hxa As Int32(), ByRef Hv As Double())
        Dim j, i2, JJ As Int32, val As Double
        ' Each free row has a list of column indices and a parallel list of values. Entries from
        ' different elements that share a node are appended separately here and summed later.
        Dim row(Nconsolfree - 1) As List(Of Int32), rowval(Nconsolfree - 1) As List(Of Double), numofnz As Int32
        For i2 = 0 To row.Length - 1
            row(i2) = New List(Of Integer)
            rowval(i2) = New List(Of Double)
        Next
        For i2 = 0 To elements.Count - 1
            If elements(i2).hasFlow And elements(i2).isElementOn Then
                Dim numofnodes = elements(i2).NumNodes
                Dim nodeposition(numofnodes - 1) As Integer
                For j = 0 To numofnodes - 1
                    ' MappingSchemeConsol turns a 1-based node id into its renumbered
                    ' pore-pressure position. A position of Nconsolfree or more is a prescribed
                    ' pressure and is skipped below.
                    nodeposition(j) = MappingSchemeConsol(elements(i2).nodesId(j) - 1)
                Next
                For JJ = 0 To numofnodes - 1
                    For j = 0 To numofnodes - 1
                        ' Only free-by-free couplings are kept. For example, a 4-node element with
                        ' one prescribed node contributes 3 x 3 = 9 entries.
                        If (nodeposition(JJ) < Nconsolfree And nodeposition(j) < Nconsolfree) Then
                            row(nodeposition(JJ)).Add(nodeposition(j))
                            rowval(nodeposition(JJ)).Add(elements(i2).getCflow(JJ, j) / rho_gwater)
                        End If
                    Next
                Next

            End If
        Next
        ' numofnz counts raw entries including duplicates, so it is an upper bound on the merged
        ' count.
        For i2 = 1 To Nconsolfree
            numofnz += row(i2 - 1).Count
        Next
        ' Hxa has Nconsolfree + 1 slots, so that Hxa(i + 1) can close every row.
        ReDim Hxa(Nconsolfree)
        ReDim Hi(numofnz - 1)
        ReDim Hj(numofnz - 1)
        ReDim Hv(numofnz - 1)
        For i2 = 0 To Nconsolfree - 1
            ' Insertion sort of each row by column index, with the value list moved in step so
            ' each value stays with its column. For example, columns 5, 2, 5 with values a, b, c
            ' become 2, 5, 5 with b, a, c.
            For j = 1 To row(i2).Count - 1
                Dim tempval As Int32 = row(i2)(j)
                Dim tempvalrelated As Double = rowval(i2)(j)
                Dim r As Integer = j - 1
                Do While r >= 0 AndAlso row(i2)(r) > tempval
                    row(i2)(r + 1) = row(i2)(r)
                    rowval(i2)(r + 1) = rowval(i2)(r)
                    r -= 1
                Loop
                row(i2)(r + 1) = tempval
                rowval(i2)(r + 1) = tempvalrelated

            Next
        Next
        ' JJ is the index of the last written triplet; starting at -1 puts the first one at 0.
        JJ = -1
        For i2 = 0 To Nconsolfree - 1
            ' Each free pore-pressure dof is expected to belong to at least one active flow
            ' element. An empty row is reported with a message naming its node dof and is left
            ' without entries.
            If row(i2).Count = 0 Then
                MsgBox(RenumberedDOFtoNodeDOFConsol(i2))
                Hxa(i2 + 1) = JJ + 1
                Continue For
            End If
            JJ += 1
            Hi(JJ) = i2
            Hj(JJ) = row(i2)(0)
            Hv(JJ) = rowval(i2)(0)
            For j = 1 To row(i2).Count - 1
                ' Because the row is sorted, equal columns are adjacent. Continuing the example,
                ' 2, 5, 5 merge into (2, b) and (5, a + c).
                If row(i2)(j) = row(i2)(j - 1) Then
                    Hv(JJ) += rowval(i2)(j)
                Else
                    JJ += 1
                    Hi(JJ) = i2
                    Hj(JJ) = row(i2)(j)
                    Hv(JJ) = rowval(i2)(j)
                End If
            Next
            ' After row i2, Hxa(i2 + 1) is the number of triplets written so far, which is where
            ' the next row starts.
            Hxa(i2 + 1) = JJ + 1
        Next
    End Sub
    ''' <summary>
    ''' Builds a second pore-pressure matrix in the same way as calculateHmatrix, but from getSflow
    ''' and without the division by rho_gwater. Row and column indices are returned in Double
    ''' arrays. The row pointers in Hxa are filled only locally and are not passed back.
    ''' </summary>
    Public Sub calculateSmatrix(ByRef Hi As Double(), ByRef Hj As Double(), ByRef Hv As Double())
        Dim j, i2, JJ As Int32, val As Double
        Dim row(Nconsolfree - 1) As List(Of Int32), rowval(Nconsolfree - 1) As List(Of Double), numofnz As Int32
        Dim Hxa As Int32()
        For i2 = 0 To row.Length - 1
            row(i2) = New List(Of Integer)
            rowval(i2) = New List(Of Double)
        Next
        For i2 = 0 To elements.Count - 1
            If elements(i2).hasFlow And elements(i2).isElementOn Then
                Dim numofnodes = elements(i2).NumNodes
                Dim nodeposition(numofnodes - 1) As Integer
                For j = 0 To numofnodes - 1
                    nodeposition(j) = MappingSchemeConsol(elements(i2).nodesId(j) - 1)
                Next
                For JJ = 0 To numofnodes - 1
                    For j = 0 To numofnodes - 1
                        If (nodeposition(JJ) < Nconsolfree And nodeposition(j) < Nconsolfree) Then
                            row(nodeposition(JJ)).Add(nodeposition(j))
                            rowval(nodeposition(JJ)).Add(elements(i2).getSflow(JJ, j))
                        End If
                    Next
                Next
            End If
        Next
        For i2 = 1 To Nconsolfree
            numofnz += row(i2 - 1).Count
        Next
        ReDim Hxa(Nconsolfree)
        ReDim Hi(numofnz - 1)
        ReDim Hj(numofnz - 1)
        ReDim Hv(numofnz - 1)
        For i2 = 0 To Nconsolfree - 1
            For j = 1 To row(i2).Count - 1
                Dim tempval As Int32 = row(i2)(j)
                Dim tempvalrelated As Double = rowval(i2)(j)
                Dim r As Integer = j - 1
                Do While r >= 0 AndAlso row(i2)(r) > tempval
                    row(i2)(r + 1) = row(i2)(r)
                    rowval(i2)(r + 1) = rowval(i2)(r)
                    r -= 1
                Loop
                row(i2)(r + 1) = tempval
                rowval(i2)(r + 1) = tempvalrelated

            Next
        Next
        JJ = -1
        For i2 = 0 To Nconsolfree - 1
            ' An empty free row is reported by its node dof and gets no triplets; its Hxa slot
            ' repeats the previous one.
            If row(i2).Count = 0 Then
                MsgBox(RenumberedDOFtoNodeDOFConsol(i2))
                Hxa(i2 + 1) = JJ + 1
                Continue For
            End If
            JJ += 1
            Hi(JJ) = i2
            Hj(JJ) = row(i2)(0)
            Hv(JJ) = rowval(i2)(0)
            For j = 1 To row(i2).Count - 1
                If row(i2)(j) = row(i2)(j - 1) Then
                    Hv(JJ) += rowval(i2)(j)
                Else
                    JJ += 1
                    Hi(JJ) = i2
                    Hj(JJ) = row(i2)(j)
                    Hv(JJ) = rowval(i2)(j)
                End If
            Next
            Hxa(i2 + 1) = JJ + 1
        Next
    End Sub
    ''' <summary>
    ''' Builds the coupling matrix from each active flow element's getLcons(local dof, local node).
    ''' Its rows are free displacement dofs (below NfreeDofs) and its columns are free pore-pressure
    ''' dofs (below Nconsolfree). Local dof k of an element belongs to node k \ NumDofs, component k
    ''' Mod NumDofs. Only Hi, Hj and Hv are returned, sized to the unmerged count.
    ''' </summary>
    Public Sub calculateLmatrix(ByRef Hi As Int32(), ByRef Hj As Int32(), ByRef Hv As Double())
        Dim dimInp As Integer
        Dim j, i2, JJ As Int32, val As Double, JJStart As Int32
        Dim row(NfreeDofs - 1) As List(Of Int32), rowval(NfreeDofs - 1) As List(Of Double), numofnz As Int32
        Dim Hxa As Int32()
        For i2 = 0 To row.Length - 1
            row(i2) = New List(Of Integer)
            rowval(i2) = New List(Of Double)
        Next
        ' StartTime is shared state, also reset at each step of
        ' stageSolverDynamic_SingleDecomposition.
        StartTime = Now 'time taken to create matrix
        For i2 = 0 To elements.Count - 1
            If elements(i2).isElementOn Then
                Dim eleDofs As Integer = elements(i2).NumDofs
                Dim nnodes As Integer = elements(i2).NumNodes
                Dim totaldofs As Integer = eleDofs * nnodes
                Dim varInEle As Integer() = New Integer(totaldofs - 1) {}
                Dim nodeInitialPos As Integer, nodeIPos As Integer, j2 As Integer
                For nodeIdx = 0 To elements(i2).NumNodes - 1
                    ' initialDof is 1-based, so nodeIPos is the 0-based original index of the
                    ' node's first dof. Adding j2 walks its eleDofs components before
                    ' MappingScheme renumbers them.
                    nodeIPos = Nodes(elements(i2).nodesId(nodeIdx) - 1).initialDof - 1
                    For j2 = 0 To eleDofs - 1
                        varInEle(eleDofs * nodeIdx + j2) = MappingScheme(nodeIPos + j2)
                    Next
                Next
                For j = 0 To totaldofs - 1
                    ' A dof whose original index has a SlavingMap entry other than -1 is
                    ' redirected to its master, so its contributions add into the master's row.
                    ' MappingSchemeInv and MappingScheme convert between renumbered and original
                    ' indices around the lookup.
                    If SlavingMap(MappingSchemeInv(varInEle((j)))) <> -1 Then
                        varInEle(j) = MappingScheme(SlavingMap(MappingSchemeInv(varInEle((j)))))
                    End If
                Next
                ' creation of Lcons for 3d elements
                If elements(i2).hasFlow Then
                    Dim numofnodes = elements(i2).NumNodes
                    Dim nodeposition(numofnodes - 1) As Integer
                    For j = 0 To numofnodes - 1
                        nodeposition(j) = MappingSchemeConsol(elements(i2).nodesId(j) - 1)
                    Next
                    For JJ = 0 To totaldofs - 1
                        ' Prescribed displacement dofs produce no row, and prescribed pressure
                        ' nodes produce no column.
                        If varInEle(JJ) < NfreeDofs Then   'var in ele(JJ)
                            For j = 0 To numofnodes - 1
                                If nodeposition(j) < Nconsolfree Then
                                    row(varInEle(JJ)).Add(nodeposition(j))
                                    rowval(varInEle(JJ)).Add(elements(i2).getLcons(JJ, j))
                                End If
                            Next
                        End If
                    Next
                End If

            End If
        Next
        For i2 = 1 To NfreeDofs
            numofnz += row(i2 - 1).Count
        Next
        ReDim Hxa(NfreeDofs)
        ReDim Hi(numofnz - 1)
        ReDim Hj(numofnz - 1)
        ReDim Hv(numofnz - 1)

        For i2 = 0 To NfreeDofs - 1
            For j = 1 To row(i2).Count - 1
                Dim tempval As Int32 = row(i2)(j)
                Dim tempvalrelated As Double = rowval(i2)(j)
                Dim r As Integer = j - 1
                Do While r >= 0 AndAlso row(i2)(r) > tempval
                    row(i2)(r + 1) = row(i2)(r)
                    rowval(i2)(r + 1) = rowval(i2)(r)
                    r -= 1
                Loop
                row(i2)(r + 1) = tempval
                rowval(i2)(r + 1) = tempvalrelated

            Next
        Next
        JJ = -1
        For i2 = 0 To NfreeDofs - 1
            ' Rows with no coupling are skipped without a message, unlike in the pore-pressure
            ' matrices.
            If row(i2).Count > 0 Then
                JJ += 1
                Hi(JJ) = i2
                Hj(JJ) = row(i2)(0)
                Hv(JJ) = rowval(i2)(0)
                For j = 1 To row(i2).Count - 1
                    If row(i2)(j) = row(i2)(j - 1) Then
                        Hv(JJ) += rowval(i2)(j)
                    Else
                        JJ += 1
                        Hi(JJ) = i2
                        Hj(JJ) = row(i2)(j)
                        Hv(JJ) = rowval(i2)(j)
                    End If
                Next
            End If
        Next
    End Sub


    ''' <summary>
    ''' Adds the sparse product of the triplets and po into q. Each triplet adds Hv(k) times po at
    ''' column Hj(k) to q(Hi(k)). The column is converted back by MappingSchemeInvConsol, so po is
    ''' indexed in original pressure numbering while q uses renumbered rows.
    ''' </summary>
    Public Sub calculateQo(ByRef q As Double(), ByRef po As Double(), ByRef Hi As Int32(), ByRef Hj As Int32(), ByRef Hv As Double())
        'Adding seepage force that result from unit gradient to normal element force vector - technique of virtual body forces
        'used for gravity 
        ' arguments of sub: indeterminate being global force vector, and parts of global CFlow matrix 

        For i2 = 0 To Hi.GetUpperBound(0)
            q(Hi(i2)) += Hv(i2) * po(MappingSchemeInvConsol(Hj(i2)))
        Next

    End Sub

    ''' <summary>
    ''' For each active flow element, collects the nodes with prescribed pressure and passes them to
    ''' getQo, which fills one value per element node. Only values at free nodes are added to q,
    ''' after division by rho_gwater.
    ''' </summary>
    Public Sub calculateQoInitial(ByRef q As Double())
        'In this sub, forces created from the initial excess pore pressures are added to the global Forces vector
        For i2 = 0 To elements.Count - 1
            If elements(i2).hasFlow And elements(i2).isElementOn Then
                Dim numofnodes = elements(i2).NumNodes
                Dim nodeposition(numofnodes - 1) As Integer
                Dim BCnodes As New List(Of Integer)
                For j = 0 To numofnodes - 1
                    nodeposition(j) = MappingSchemeConsol(elements(i2).nodesId(j) - 1)
                    ' BCnodes holds local node indices 0 to NumNodes - 1, not global node ids.
                    If nodeposition(j) >= Nconsolfree Then
                        BCnodes.Add(j)
                    End If
                Next
                Dim Qinit(numofnodes - 1) As Double
                elements(i2).getQo(Qinit, BCnodes)

                For j2 = 0 To numofnodes - 1
                    If nodeposition(j2) < Nconsolfree Then
                        q(nodeposition(j2)) += Qinit(j2) / rho_gwater
                    End If
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Turns on every element flagged OnlyDynamic, then applies the stage's DeactivateElements list
    ''' of 1-based element ids. Deactivation runs second, so a listed element ends off even if it is
    ''' OnlyDynamic.
    ''' </summary>
    Public Sub activateOnlyDynamicEles(ByRef stageid As Integer)
        'activate only elements marked only for dynamic
        'elements that remain off from previous stages should be activated by default
        For i = 0 To elements.Count - 1
            If elements(i).OnlyDynamic Then
                elements(i).isElementOn = True
            End If
        Next
        For i = 0 To FemStages(stageid).DeactivateElements.Count - 1
            elements(FemStages(stageid).DeactivateElements(i) - 1).isElementOn = False
        Next
    End Sub


    ''' <summary>
    ''' Forms the equilibrium load and hands it to one of two time-stepping solvers.
    ''' UseSingleFactorization selects the variant that assembles the dynamic stiffness into a
    ''' MatrixPardiso once, before stepping.
    ''' </summary>
    Public Sub SolveDynamicProblem(ByRef loadpatternid As Integer, ByRef FailedToconverge As Boolean, dt As Double, Nsteps As Integer, ByRef UseSingleFactorization As Boolean)
        ConsoleWrite("Stage:  " & currentStage - 1 & " Dynamic analysis initiation ...")
        Dim loadVector(NfreeDofs - 1) As Double, eqLibfreedofs(NDofs - 1) As Double, Nfixeddofs As Integer
        ' The equilibrium load is the internal force of the stresses at the start of the stage
        ' (createGlobalF at zero displacement); it is added to the external load at every time step.
        calculateLoadVectorStatic(loadVector, Nfixeddofs)
        Dim Dloadvector(loadVector.GetUpperBound(0)) As Double, DloadVectorAll(NDofs - 1) As Double
        createGlobalF(DloadVectorAll, Dloadvector)
        If UseSingleFactorization Then
            Call stageSolverDynamic_SingleDecomposition(FailedToconverge, dt, Nsteps, Dloadvector)
        Else
            Call stageSolverDynamic(FailedToconverge, dt, Nsteps, Dloadvector)
        End If

    End Sub


    ''' <summary>
    ''' Advances the stage through Nsteps steps of length dt with Krulov_solve_step_Dyna_Pardiso.
    ''' After every step it writes displacements, stresses, reactions, yielding, state, Lode angle
    ''' and failure ratio. dis, vel and acel hold the state at step n on entry to a step and at step
    ''' n + 1 after updateInitialConditions.
    ''' </summary>
    Public Sub stageSolverDynamic(ByRef FailedToconverge As Boolean, ByRef dt As Double, ByRef Nsteps As Integer, ByRef eqlibload As Double())

        ' State vectors span all NDofs, while force vectors span only the NfreeDofs free dofs.
        Dim Neqs As Integer = NDofs
        Dim dis(Neqs - 1) As Double ' t+Dt
        Dim vel(Neqs - 1) As Double
        Dim acel(Neqs - 1) As Double
        Dim minDisp(Neqs - 1) As Double
        Dim maxDisp(Neqs - 1) As Double
        Dim minstresses(7) As Double, ExcesspressureNP1(Neqs - 1) As Double
        Dim Keffinv As Double = 100000.0R, DneqsAn As Double, dXi As Double(), dXe As Double()
        Dim KintBkp As New List(Of Double)
        Dim dXeDyn As Double() = New Double(NfreeDofs - 1) {}
        Dim Dfext As Double() = New Double(NfreeDofs - 1) {}
        ' Mass and damping are built once, from the elements active at this point, and reused at
        ' every step.
        Dim massMatrix = DirectCast(Me.calculateMassMatrix, sparseMatrix)
        Dim DampingMatrix = DirectCast(Me.calculateDampingMatrix, sparseMatrix)
        For j = 1 To Nsteps
            Dim lateration As Integer = 0
            Dim dX_predictor As Double()
            Dim FextTotal(NfreeDofs - 1) As Double
            ' The load is evaluated at the time elapsed since the stage start, not at the step
            ' length: dt = 0.01 and j = 25 give 0.25.
            Dim dtTotal As Double = dt * j
            Call calculateLoadVectorDynamic(FextTotal, dtTotal)
            For i = 0 To FextTotal.Count - 1
                ' eqlibload is added in full at every step, because FextTotal is a total load
                ' rather than an increment.
                FextTotal(i) += eqlibload(i)
            Next
            Call calculateDynamicForce(Dfext, FextTotal, dt, massMatrix, DampingMatrix, acel, vel, dis) 'Dfext is the equivalent dynamic force and dis, vel, acel are displacements, velocities and accelerations at t=n
            Call createGlobalF(ExcesspressureNP1, dXeDyn)
            dX_predictor = New Double(Neqs - 1) {}
            Keffinv = 100000.0R
            ' The value from du_error is floored at 5 before it goes to the solver as DneqsAn.
            DneqsAn = Max(du_error(ExcesspressureNP1, Dfext, dXeDyn), 5R)
            Call Krulov_solve_step_Dyna_Pardiso(dX_predictor, dt, massMatrix, DampingMatrix, Dfext, lateration, Keffinv, DneqsAn, (j * dt), FailedToconverge)


            Call updateInitialConditions(dis, vel, acel, dX_predictor, dt) 'dis, vel, acel are displacements, velocities and accelerations at t=n+1
            ' Cancellation and failure are checked after the state update but before any output of
            ' that step. Either one writes the non-converging output and returns, so that step and
            ' the min/max summaries are not written.
            If worker.CancellationPending = True Then
                FailedToconverge = True
                Call OutPutNonConvergingNodes(False, New List(Of Integer))
                Exit Sub
            End If
            If FailedToconverge Then
                Call OutPutNonConvergingNodes(False, New List(Of Integer))
                Exit Sub
            End If
            Call OutPutDispDyna(dis, currentStage, j) ' Displacements (all dofs) 
            Call updateMinMaxDyna(dis, minDisp, maxDisp, minstresses)
            ' Output tags join the stage and the step: stage 3, step 12 gives "3time12".
            Call outPutStress((currentStage) & "time" & j)
            Call outputReactions((currentStage) & "time" & j)
            Call outPutYielding((currentStage) & "time" & j)
            Call outPutState((currentStage) & "time" & j)
            Call outPutLodeAngle((currentStage) & "time" & j)
            Call outPutFailureRatio((currentStage) & "time" & j)
        Next

        ' The summaries are reached only when all Nsteps finish.
        Call OutPutDispDynaMinMax(minDisp, maxDisp, currentStage) ' minstresses are to be replaced

        Call OutPutDispStressMinMax(minstresses, currentStage)


    End Sub

    'In Order to use this function the MatrixPardiso.Factorized should be True and
    ' dt should be fixed
    Public Sub stageSolverDynamic_SingleDecomposition_Elastic(ByRef FailedToconverge As Boolean, ByRef dt As Double, ByRef Nsteps As Integer, ByRef eqlibload As Double())

        Dim Neqs As Integer = NDofs
        Dim dis(Neqs - 1) As Double ' t+Dt
        Dim vel(Neqs - 1) As Double
        Dim acel(Neqs - 1) As Double
        Dim minDisp(Neqs - 1) As Double
        Dim maxDisp(Neqs - 1) As Double
        Dim minstresses(7) As Double, ExcesspressureNP1(Neqs - 1) As Double
        Dim Keffinv As Double = 100000.0R, DneqsAn As Double, dXi As Double(), dXe As Double()
        Dim KintBkp As New List(Of Double)
        Dim Dfext As Double() = New Double(NfreeDofs - 1) {}
        Dim dXeDyn As Double() = New Double(NfreeDofs - 1) {}
        Dim massMatrix = DirectCast(Me.calculateMassMatrix, sparseMatrix)
        Dim DampingMatrix = DirectCast(Me.calculateDampingMatrix, sparseMatrix)
        'Address details
        Dim DAddress As MatrixPardiso
        ' The dynamic stiffness is assembled into DAddress once for this dt and reused by
        ' ELastic_solve_step_Dyna_Pardiso_KdynParsed at every step. DneqsAn is passed as 0 and
        ' du_error is not computed. DAddress.ReleaseMemory is called on every exit path, including
        ' cancellation and failure.
        assemble_initial_Dynamic_stiffness_PardisoSymm(DAddress, dt)

        For j = 1 To Nsteps
            Dim stepStart As Date = Now
            Dim lateration As Integer = 0
            Dim dX_predictor As Double()
            Dim FextTotal(NfreeDofs - 1) As Double
            Dim dtTotal As Double = dt * j
            Call calculateLoadVectorDynamic(FextTotal, dtTotal)
            For i = 0 To FextTotal.Count - 1
                FextTotal(i) += eqlibload(i)
            Next
            Call calculateDynamicForce(Dfext, FextTotal, dt, massMatrix, DampingMatrix, acel, vel, dis) 'Dfext is the equivalent dynamic force and dis, vel, acel are displacements, velocities and accelerations at t=n
            dX_predictor = New Double(Neqs - 1) {}
            Keffinv = 100000.0R
            DneqsAn = 0
            Call ELastic_solve_step_Dyna_Pardiso_KdynParsed(dX_predictor, dt, DAddress, massMatrix, DampingMatrix, Dfext, lateration, Keffinv, DneqsAn, (j * dt), FailedToconverge)
            Call updateInitialConditions(dis, vel, acel, dX_predictor, dt) 'dis, vel, acel are displacements, velocities and accelerations at t=n+1
            If worker.CancellationPending = True Then
                FailedToconverge = True
                Call OutPutNonConvergingNodes(False, New List(Of Integer))
                Call DAddress.ReleaseMemory(New Double(NfreeDofs - 1) {}, New Double(NfreeDofs - 1) {})
                Exit Sub
            End If
            If FailedToconverge Then
                Call OutPutNonConvergingNodes(False, New List(Of Integer))
                Call DAddress.ReleaseMemory(New Double(NfreeDofs - 1) {}, New Double(NfreeDofs - 1) {})
                Exit Sub
            End If
            Call OutPutDispDyna(dis, currentStage, j) ' Displacements (all dofs) 
            Call updateMinMaxDyna(dis, minDisp, maxDisp, minstresses)
            ' t_Dyna accumulates wall-clock seconds in shared state; here the time covers the
            ' whole step, including solve and output.
            t_Dyna += (Now().Subtract(stepStart).TotalSeconds)
        Next

        Dim DirichletDofs(NfreeDofs - 1) As Double
        Dim DFreeVect(NfreeDofs - 1) As Double
        Call DAddress.ReleaseMemory(DFreeVect, DirichletDofs)
        Call OutPutDispDynaMinMax(minDisp, maxDisp, currentStage) ' minstresses are to be replaced
        Call OutPutDispStressMinMax(minstresses, currentStage)
    End Sub
    ''' <summary>
    ''' Steps like stageSolverDynamic, but assembles the dynamic stiffness once into DAddress and
    ''' solves with Krulov_solve_step_Dyna_Pardiso_KdynParsed. Each step writes displacement,
    ''' velocity and acceleration, but no stress-type results.
    ''' </summary>
    Public Sub stageSolverDynamic_SingleDecomposition(ByRef FailedToconverge As Boolean, ByRef dt As Double, ByRef Nsteps As Integer, ByRef eqlibload As Double())

        Dim Neqs As Integer = NDofs
        Dim dis(Neqs - 1) As Double ' t+Dt
        Dim vel(Neqs - 1) As Double
        Dim acel(Neqs - 1) As Double
        Dim minDisp(Neqs - 1) As Double
        Dim maxDisp(Neqs - 1) As Double
        Dim minstresses(7) As Double, ExcesspressureNP1(Neqs - 1) As Double
        Dim Keffinv As Double = 100000.0R, DneqsAn As Double, dXi As Double(), dXe As Double()
        Dim KintBkp As New List(Of Double)
        Dim dXeDyn As Double() = New Double(NfreeDofs - 1) {}
        Dim Dfext As Double() = New Double(NfreeDofs - 1) {}
        Dim massMatrix = DirectCast(Me.calculateMassMatrix, sparseMatrix)
        Dim DampingMatrix = DirectCast(Me.calculateDampingMatrix, sparseMatrix)
        'Address details
        Dim DAddress As MatrixPardiso
        ' dt must stay the same for every step, because the assembled stiffness depends on it.
        assemble_initial_Dynamic_stiffness_PardisoSymm(DAddress, dt)
        For j = 1 To Nsteps
            StartTime = Now
            Dim lateration As Integer = 0
            Dim dX_predictor As Double()
            Dim FextTotal(NfreeDofs - 1) As Double
            Dim dtTotal As Double = dt * j
            Call calculateLoadVectorDynamic(FextTotal, dtTotal)
            For i = 0 To FextTotal.Count - 1
                FextTotal(i) += eqlibload(i)
            Next
            Call calculateDynamicForce(Dfext, FextTotal, dt, massMatrix, DampingMatrix, acel, vel, dis) 'Dfext is the equivalent dynamic force and dis, vel, acel are displacements, velocities and accelerations at t=n
            Call createGlobalF(ExcesspressureNP1, dXeDyn)
            dX_predictor = New Double(Neqs - 1) {}
            Keffinv = 100000.0R
            DneqsAn = Max(du_error(ExcesspressureNP1, Dfext, dXeDyn), 5R)
            ' Here t_Dyna collects only the time from the step start to just before the solve,
            ' that is, the load and force preparation.
            t_Dyna += (Now().Subtract(StartTime).TotalSeconds)
            Call Krulov_solve_step_Dyna_Pardiso_KdynParsed(dX_predictor, dt, DAddress, massMatrix, DampingMatrix, Dfext, lateration, Keffinv, DneqsAn, (j * dt), FailedToconverge)
            Call updateInitialConditions(dis, vel, acel, dX_predictor, dt) 'dis, vel, acel are displacements, velocities and accelerations at t=n+1
            If worker.CancellationPending = True Then
                FailedToconverge = True
                Call OutPutNonConvergingNodes(False, New List(Of Integer))
                Call DAddress.ReleaseMemory(New Double(NfreeDofs - 1) {}, New Double(NfreeDofs - 1) {})
                Exit Sub
            End If
            If FailedToconverge Then
                Call OutPutNonConvergingNodes(False, New List(Of Integer))
                Call DAddress.ReleaseMemory(New Double(NfreeDofs - 1) {}, New Double(NfreeDofs - 1) {})
                Exit Sub
            End If
            Call OutPutDispDyna(dis, currentStage, j) ' Displacements (all dofs) 
            Call OutPutvelDyna(vel, currentStage, j)
            Call OutPutaccelDyna(acel, currentStage, j)
            Call updateMinMaxDyna(dis, minDisp, maxDisp, minstresses)
        Next
        Dim DirichletDofs(NfreeDofs - 1) As Double
        Dim DFreeVect(NfreeDofs - 1) As Double
        ' DAddress is released before the summaries; both arrays passed in are sized to NfreeDofs.
        Call DAddress.ReleaseMemory(DFreeVect, DirichletDofs)
        Call OutPutDispDynaMinMax(minDisp, maxDisp, currentStage) ' minstresses are to be replaced
        Call OutPutDispStressMinMax(minstresses, currentStage)

    End Sub


    ''' <summary>
    ''' Newmark update from the displacement increment dx at every dof. The new acceleration is a1 =
    ''' (dx - dt v0 - (0.5 - betaN) dt² a0) / (betaN dt²), and the new velocity is v1 = v0 + (1 -
    ''' gammaN) dt a0 + gammaN dt a1. Example: betaN = 0.25, gammaN = 0.5, dt = 0.1, v0 = a0 = 0 and
    ''' dx = 0.001 give a1 = 0.001 / 0.0025 = 0.4 and v1 = 0.05 × 0.4 = 0.02. betaN must be nonzero.
    ''' </summary>
    Public Sub updateInitialConditions(ByRef xo As Double(), ByRef uo As Double(), ByRef ao As Double(), ByRef dx As Double(), ByRef dt As Double)
        Dim i As Integer, ao_1 As Double
        For i = 0 To ao.Count - 1
            xo(i) += dx(i)
            ' The old acceleration is saved before it is overwritten, because the velocity update
            ' needs both the old and the new value.
            ao_1 = ao(i) * 1.0R
            ' This uses the old velocity uo(i), so the velocity must be updated after this line,
            ' not before.
            ao(i) = (dx(i) - dt * uo(i) - (0.5 - betaN) * (dt ^ 2) * ao(i)) / (betaN) / (dt ^ 2)
            uo(i) = uo(i) + (1 - gammaN) * dt * (ao_1) + gammaN * dt * (ao(i))
        Next


    End Sub


    ''' <summary>
    ''' Assembles the mass matrix over the free displacement dofs and returns it as a sparseMatrix
    ''' of order NfreeDofs. It draws on the current stage's nodal masses and on the element mass
    ''' matrices of active elements, with slaved dofs folded into their masters. The function has no
    ''' declared return type, so callers cast the result with DirectCast. Unlike the other builders,
    ''' the triplet arrays are trimmed to the merged count.
    ''' </summary>
    Public Function calculateMassMatrix()
        Dim dimInp As Integer
        Dim j, i2, JJ As Int32, val As Double, JJStart As Int32
        Dim row(NfreeDofs - 1) As List(Of Int32), rowval(NfreeDofs - 1) As List(Of Double), numofnz As Int32
        Dim Hxa As Int32(), Hi As Int32(), Hj As Int32(), Hv As Double()
        For i2 = 0 To row.Length - 1
            row(i2) = New List(Of Integer)
            rowval(i2) = New List(Of Double)
        Next
        For i2 = 0 To FemStages(currentStage).NodalMasses.Count - 1
            For j = 0 To FemStages(currentStage).NodalMasses(i2).Mass.GetUpperBound(0)
                ' Nodal mass component j goes to the node's j-th dof: original index initialDof -
                ' 1 + j, renumbered by MappingScheme.
                Dim posDof = MappingScheme(Nodes(FemStages(currentStage).NodalMasses(i2).nodeId - 1).initialDof - 1 + j)
                'Slaving
                If SlavingMap(MappingSchemeInv(posDof)) <> -1 Then
                    posDof = MappingScheme(SlavingMap(MappingSchemeInv(posDof)))
                End If
                ' Zero masses and prescribed dofs are left out, and a nodal mass is added only on
                ' the diagonal.
                If FemStages(currentStage).NodalMasses(i2).Mass(j) <> 0.0R And posDof <= NfreeDofs - 1 Then
                    row(posDof).Add(posDof)
                    rowval(posDof).Add(FemStages(currentStage).NodalMasses(i2).Mass(j))
                End If
            Next
        Next

        For i2 = 0 To elements.Count - 1
            If elements(i2).isElementOn Then
                Dim eleDofs As Integer = elements(i2).NumDofs
                Dim nnodes As Integer = elements(i2).NumNodes
                Dim totaldofs As Integer = eleDofs * nnodes
                Dim varInEle As Integer() = New Integer(totaldofs - 1) {}
                Dim nodeInitialPos As Integer, nodeIPos As Integer, j2 As Integer
                For nodeIdx = 0 To elements(i2).NumNodes - 1
                    nodeIPos = Nodes(elements(i2).nodesId(nodeIdx) - 1).initialDof - 1
                    For j2 = 0 To eleDofs - 1
                        varInEle(eleDofs * nodeIdx + j2) = MappingScheme(nodeIPos + j2)
                    Next
                Next

                'Slaving
                For j = 0 To totaldofs - 1 'Slaving
                    ' Slaved dofs are redirected to their master here as well, before assembly.
                    If SlavingMap(MappingSchemeInv(varInEle((j)))) <> -1 Then
                        varInEle(j) = MappingScheme(SlavingMap(MappingSchemeInv(varInEle((j)))))
                    End If
                Next
                'assemble Mass matrix
                For j = 0 To totaldofs - 1
                    If varInEle(j) < NfreeDofs Then
                        For j2 = 0 To totaldofs - 1
                            If varInEle(j2) < NfreeDofs Then
                                val = elements(i2).getMassMatrix(j, j2)
                                ' Zero element entries are not stored, so the pattern holds only
                                ' nonzero couplings.
                                If val <> 0.0R Then
                                    row(varInEle(j)).Add(varInEle(j2))
                                    rowval(varInEle(j)).Add(val)
                                End If
                            End If
                        Next
                    End If
                Next
            End If
        Next
        For i2 = 1 To NfreeDofs
            numofnz += row(i2 - 1).Count
        Next
        ReDim Hxa(NfreeDofs)
        ReDim Hi(numofnz - 1)
        ReDim Hj(numofnz - 1)
        ReDim Hv(numofnz - 1)

        For i2 = 0 To NfreeDofs - 1
            For j = 1 To row(i2).Count - 1
                Dim tempval As Int32 = row(i2)(j)
                Dim tempvalrelated As Double = rowval(i2)(j)
                Dim r As Integer = j - 1
                Do While r >= 0 AndAlso row(i2)(r) > tempval
                    row(i2)(r + 1) = row(i2)(r)
                    rowval(i2)(r + 1) = rowval(i2)(r)
                    r -= 1
                Loop
                row(i2)(r + 1) = tempval
                rowval(i2)(r + 1) = tempvalrelated

            Next
        Next
        JJ = -1
        For i2 = 0 To NfreeDofs - 1
            If row(i2).Count > 0 Then
                JJ += 1
                Hi(JJ) = i2
                Hj(JJ) = row(i2)(0)
                Hv(JJ) = rowval(i2)(0)
                For j = 1 To row(i2).Count - 1
                    If row(i2)(j) = row(i2)(j - 1) Then
                        Hv(JJ) += rowval(i2)(j)
                    Else
                        JJ += 1
                        Hi(JJ) = i2
                        Hj(JJ) = row(i2)(j)
                        Hv(JJ) = rowval(i2)(j)
                    End If
                Next
            End If
        Next
        ' Trims the arrays to JJ + 1 merged entries. With no entries at all, JJ stays -1 and the
        ' arrays become empty.
        ReDim Preserve Hi(JJ)
        ReDim Preserve Hj(JJ)
        ReDim Preserve Hv(JJ)

        ' N records the matrix order, since the triplets alone do not show empty rows at the end.
        Return New sparseMatrix(Hi, Hj, Hv) With {.N = NfreeDofs}
    End Function
End Class
