' Assembles and solves the linear system for the nodal head increment of a flow analysis, exposes
' the solver's node, element and stage lists to views, and defines two load records used for edge
' loads on elements. NewtonRaphsonSolverFlow calls dynamicStorageCSRassemblyFlow, which gathers
' contributions from elements, permeability boundaries, equal-dof links and springs into per-row
' lists for free dofs. It moves prescribed heads to the right-hand side through a coupling matrix,
' compresses the lists into CSR arrays and solves them with SuperLU, then adds the result into a
' node-indexed increment. The assembly relies on state shared across the class: the flow dof
' mapping and its inverse, the slaving map, Npwfree and NpwConstrained, and the stage chosen by
' currentStage. TriangleTraction stores linear traction values along the three edges of a
' triangle, optionally over part of each edge, and QuadAddContrib integrates them into one of
' twelve load components.
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports System.Runtime.InteropServices

Partial Public Class FemSolver
    'Initialization FemSolver--------------------------FemSolver

    'solver params-------------------------------------------------------

    'Initialization FemSolver--------------------------FemSolver
#Region "FLOW"
    'Solvers-------------flow---------------------------
    'Newton raphson solver-------------------------Flow
    Sub NewtonRaphsonSolverFlow(ByRef H() As Double, ByRef Q() As Double, ByRef Ho() As Double, ByRef Includekrel As Boolean)
        ' Let's write it this way because we plan to iterate and solve for the residual in
        ' future versions to include the error due to the numerical integration:
        Dim Nnodes As Integer = Nodes.Count                          ' Nnodes+1 if one of the node is split intwo two-> Solving: H_n+1 = H_n + incdeltaH
        ' Increments are accumulated here in node order across assembly calls, starting from zero,
        ' and are only added to H after the loop ends.
        Dim deltaH(Nnodes - 1) As Double ' increment of h over h
        ' Starts above any realistic acceptance tolerance, so the loop body runs at least once.
        Dim tolerance As Double = 100000
        Dim niterations As Integer = 0
        Do While tolerance >= SolverAcceptanceTolerance
            ' Each call adds a solved increment into deltaH and sets tolerance to zero, so with a
            ' positive SolverAcceptanceTolerance the loop ends after one pass; the system is built
            ' from Q and the prescribed heads Ho, and H itself is not passed in.
            dynamicStorageCSRassemblyFlow(deltaH, Q, Ho, tolerance, SolverAcceptanceTolerance, Includekrel)
            niterations = niterations + 1
            If tolerance < SolverAcceptanceTolerance Then
                ConsoleWrite("flow analysis Converged at " & niterations & " iterations.")
                Exit Do
            ElseIf niterations > MaxIterations Then
                ConsoleWrite("flow analysis failed to Converge after " & niterations & " iterations, with tolerance:" & tolerance)
                Exit Do
            End If
        Loop

        ' H must have at least Nodes.Count entries; each node's head receives its accumulated
        ' increment.
        For i = 0 To Nnodes - 1
            H(i) = H(i) + deltaH(i)
        Next
    End Sub

    ''' <summary>
    ''' Builds the reduced flow matrix for the free dofs and solves it once for the head increment.
    ''' Dofs numbered below Npwfree are free; dofs from Npwfree up to Npwfree+NpwConstrained-1 have
    ''' prescribed heads and only feed C; higher numbers are dropped. dH is indexed by node and is
    ''' added to, not overwritten, and tolerance is set to zero at the end.
    ''' </summary>
    Sub dynamicStorageCSRassemblyFlow(ByRef dH() As Double, ByRef Q() As Double, ByRef Ho() As Double, ByRef tolerance As Double, SolverAcceptanceTolerance As Double, ByVal includeKrel As Boolean)
        'REMARK: KM computed in imply supported, supported by
        'will break beacause all dofs are conctrained in displacement
        'solution is Ko
        'make impy supported one at a time
        'when you solve type of support can be either
        ' internal servo or external servo
        Dim rowStorage(Npwfree - 1) As List(Of Integer)
        ' rowStorage(r) and valueStorage(r) are parallel lists for free row r, holding the column
        ' index and value of each raw contribution; duplicate columns are allowed until the merge
        ' below.
        Dim valueStorage(Npwfree - 1) As List(Of Double)
        ' Right-hand side, Q minus the prescribed-head part; after the solve it is read back as
        ' the increment for each free dof.
        Dim Rint(Npwfree - 1) As Double

        ' Coupling between free rows and prescribed-head columns; column c stands for dof
        ' Npwfree+c.
        Dim C As New MathNet.Numerics.LinearAlgebra.Double.SparseMatrix(Npwfree, NpwConstrained) ' vector of restrained dofs and define prescribed H values
        Dim Ci As MathNet.Numerics.LinearAlgebra.Double.SparseMatrix
        Dim res As Matrix(Of Double)
        Dim nZ As Integer
        For i = 0 To rowStorage.Length - 1
            rowStorage(i) = New List(Of Integer)
            valueStorage(i) = New List(Of Double)
        Next

        Dim k As Integer
        ' Only elements for which both hasFlow and isElementOnFlow are true contribute.
        For e As Integer = 0 To elements.Count - 1
            If (elements(e).hasFlow) Then
                If elements(e).isElementOnFlow Then
                    Dim NumNodes As Integer = elements(e).NumNodes
                    Dim dofList(NumNodes - 1) As Integer
                    For n = 0 To NumNodes - 1
                        ' nodesId is 1-based, hence the -1 before the node index is mapped to its
                        ' dof number.
                        dofList(n) = MappingSchemeFlow(elements(e).nodesId(n) - 1)
                    Next
                    For n = 0 To NumNodes - 1
                        ' A slaved node takes the dof of the node that SlavingMapFlow points to,
                        ' so both nodes' contributions land in the same row and column.
                        If SlavingMapFlow(MappingSchemeInvFlow(dofList(n))) <> -1 Then
                            dofList(n) = MappingSchemeFlow(SlavingMapFlow(MappingSchemeInvFlow(dofList(n))))
                        End If
                    Next

                    For i = 0 To NumNodes - 1
                        For m = 0 To NumNodes - 1
                            ' Only free rows are stored; a prescribed dof gets no equation of its
                            ' own.
                            If dofList(i) < Npwfree Then
                                If (dofList(m) < Npwfree) Then
                                    rowStorage(dofList(i)).Add(dofList(m))
                                    If includeKrel = True Then
                                        ' includeKrel selects getCflowKrel for the free block,
                                        ' while the prescribed-head coupling in C below always
                                        ' uses getCflow.
                                        valueStorage(dofList(i)).Add(elements(e).getCflowKrel(i, m))
                                    Else
                                        valueStorage(dofList(i)).Add(elements(e).getCflow(i, m))
                                    End If
                                ElseIf (dofList(m) < (Npwfree + NpwConstrained)) Then
                                    ' Free-to-prescribed terms go into C so that their product
                                    ' with Ho can be moved to the right-hand side.
                                    C(dofList(i), dofList(m) - Npwfree) += elements(e).getCflow(i, m)
                                End If
                            End If
                        Next
                    Next
                End If
            End If
        Next

        'add per each N-1 element add rows and columns (for non conforming dofs)
        '------------------------------------------trial-----------------------------------------
        For p = 0 To FemStages(currentStage).permeabilityBoundaries.Count - 1
            ' Each permeability boundary links exactly two nodes; its 2x2 getCflow block is
            ' assembled like an element's but without the slaving substitution.
            Dim Nnodes As Integer = 2
            Dim dofList(Nnodes - 1) As Integer
            For n = 0 To Nnodes - 1
                dofList(n) = MappingSchemeFlow(FemStages(currentStage).permeabilityBoundaries(p).nodesId(n) - 1)
            Next
            For i = 0 To Nnodes - 1
                For m = 0 To Nnodes - 1
                    If dofList(i) < Npwfree Then
                        If (dofList(m) < Npwfree) Then
                            rowStorage(dofList(i)).Add(dofList(m))
                            valueStorage(dofList(i)).Add(FemStages(currentStage).permeabilityBoundaries(p).getCflow(i, m))
                        ElseIf (dofList(m) < (Npwfree + NpwConstrained)) Then
                            C(dofList(i), dofList(m) - Npwfree) += FemStages(currentStage).permeabilityBoundaries(p).getCflow(i, m)
                        End If
                    End If
                Next
            Next
        Next

        For iequalDofs = 0 To FemStages(currentStage).equalDofs.Count - 1
            Dim Nephs(1) As Integer
            Nephs(0) = MappingSchemeFlow(FemStages(currentStage).equalDofs(iequalDofs).MasterNodeId - 1) 'reduced variable on the side of master node
            Nephs(1) = MappingSchemeFlow(FemStages(currentStage).equalDofs(iequalDofs).SlaveNodeId - 1) ' reduced variable on the side of slave node
            ' Ties master and slave with a fixed penalty of 100000 in the pattern [k, -k; -k, k],
            ' which pulls their heads together. For example, master dof 4 and slave dof 7 give row
            ' 4 the entries (4, 100000) and (7, -100000), and row 7 the entries (7, 100000) and
            ' (4, -100000). The link is skipped unless both dofs are free.
            If Nephs(0) < Npwfree And Nephs(1) < Npwfree Then
                rowStorage(Nephs(0)).Add(Nephs(0))
                valueStorage(Nephs(0)).Add(100000) 'triklas 100000 100000 -100000 -100000
                rowStorage(Nephs(1)).Add(Nephs(1))
                valueStorage(Nephs(1)).Add(100000)

                'seems that when assembling this combination make the results wrong
                rowStorage(Nephs(0)).Add(Nephs(1))
                valueStorage(Nephs(0)).Add(-100000)
                rowStorage(Nephs(1)).Add(Nephs(0))
                valueStorage(Nephs(1)).Add(-100000)
            End If
        Next
        '------------------------------------------------------------------------------------
        ' add springs between dofs
        For ispring = 0 To FemStages(currentStage).NodeToNodePermeabilities.Count - 1
            Dim Nephs(1) As Integer
            Nephs(0) = MappingSchemeFlow(FemStages(currentStage).NodeToNodePermeabilities(ispring).NodeId1 - 1)
            Nephs(1) = MappingSchemeFlow(FemStages(currentStage).NodeToNodePermeabilities(ispring).NodeId2 - 1)
            ' Uses the same [k, -k; -k, k] pattern with k set to the spring's permeability, so the
            ' flow between the two nodes is proportional to their head difference; skipped unless
            ' both dofs are free.
            If Nephs(0) < Npwfree And Nephs(1) < Npwfree Then
                rowStorage(Nephs(0)).Add(Nephs(0))
                valueStorage(Nephs(0)).Add(FemStages(currentStage).NodeToNodePermeabilities(ispring).permeability)
                rowStorage(Nephs(1)).Add(Nephs(1))
                valueStorage(Nephs(1)).Add(FemStages(currentStage).NodeToNodePermeabilities(ispring).permeability)

                'seems that when assembling this combination make the results wrong
                rowStorage(Nephs(0)).Add(Nephs(1))
                valueStorage(Nephs(0)).Add(-FemStages(currentStage).NodeToNodePermeabilities(ispring).permeability)
                rowStorage(Nephs(1)).Add(Nephs(0))
                valueStorage(Nephs(1)).Add(-FemStages(currentStage).NodeToNodePermeabilities(ispring).permeability)
            End If
        Next

        ' Column vector of prescribed heads; Ho must have no more than NpwConstrained entries,
        ' ordered like the prescribed dofs.
        Ci = New MathNet.Numerics.LinearAlgebra.Double.SparseMatrix(NpwConstrained, 1) 'vector of restrained dofs and define prescribed H values
        For i = 0 To Ho.GetUpperBound(0)
            Ci(i, 0) = Ho(i)
        Next
        res = C.Multiply(Ci)

        For i = 0 To Npwfree - 1
            ' Moves the known heads to the right-hand side. For example, Q(i)=10, C(i,0)=2 and
            ' Ho(0)=3 give Rint(i)=10-6=4.
            Rint(i) = Q(i) - res(i, 0)
        Next

        ' -------------------assign the row indexes------------------------
        Dim RowIndex() As Integer
        ' This first count includes every raw entry before duplicates are merged, so it is an
        ' upper bound that only sizes the arrays.
        nZ = 0    ' index in the non zero entries
        For i = 1 To Npwfree
            nZ = nZ + rowStorage(i - 1).Count  ' need no sort columns in ascending order  Count return the number of entries in the list
        Next
        ' CSR row pointer with Npwfree+1 slots: RowIndex(0) stays 0, and RowIndex(i+1) is one past
        ' the last entry of row i.
        ReDim RowIndex(Npwfree)               ' reallocate each time
        ' allocate the following vectors
        Dim ColumnIndex(nZ - 1) As Integer
        Dim nonZeroEntries(nZ - 1) As Double

        ' insert the elements of the diffusivity matrix
        '-----------------------------------
        For i = 0 To Npwfree - 1
            ' sort using insertion sort
            For j = 1 To rowStorage(i).Count - 1
                ' Insertion sort of row i by column index, moving each value together with its
                ' column; the strict > keeps equal columns in their original order.
                Dim key As Integer = rowStorage(i).Item(j)
                Dim keyR As Double = valueStorage(i).Item(j)
                k = j - 1
                Do While k >= 0
                    If ((rowStorage(i).Item(k) > key)) Then
                        rowStorage(i).Item(k + 1) = (rowStorage(i).Item(k))
                        valueStorage(i).Item(k + 1) = (valueStorage(i).Item(k))
                        k = k - 1
                    Else
                        Exit Do
                    End If
                Loop
                rowStorage(i).Item(k + 1) = (key)
                valueStorage(i).Item(k + 1) = (keyR)
            Next
        Next

        ' Position of the last entry written to the CSR arrays, or -1 before any entry is written.
        Dim itemp As Integer = -1
        For i = 0 To Npwfree - 1
            ' A free dof with no contributions is reported and stored with no entries.
            If rowStorage(i).Count = 0 Then
                ' Shows the node dof of a free dof that received no contribution; processing
                ' continues, and the row is stored with zero length.
                MsgBox(RenumberedDOFtoNodeDOFflow(i))
                RowIndex(i + 1) = itemp + 1
                Continue For
            End If
            itemp += 1
            ColumnIndex(itemp) = rowStorage(i).Item(0)
            nonZeroEntries(itemp) = valueStorage(i).Item(0)

            For j = 1 To rowStorage(i).Count - 1
                ' Because the row is sorted, duplicate columns are adjacent and are summed into
                ' one entry. For example, columns [5, 2, 5, 3] with values [a, b, c, d] become
                ' columns [2, 3, 5] with values [b, d, a + c].
                If rowStorage(i).Item(j) = rowStorage(i).Item(j - 1) Then
                    nonZeroEntries(itemp) += valueStorage(i).Item(j)
                Else
                    itemp += 1
                    ColumnIndex(itemp) = rowStorage(i).Item(j)
                    nonZeroEntries(itemp) = valueStorage(i).Item(j)
                End If
            Next

            RowIndex(i + 1) = itemp + 1
        Next

        ' The last row pointer gives the merged entry count; any slots of ColumnIndex and
        ' nonZeroEntries beyond it go unused.
        nZ = RowIndex(RowIndex.Count - 1)
        ' slve systems of equation
        Solvers.SuperLUsolve(nonZeroEntries, Rint, ColumnIndex, RowIndex, nZ, Npwfree)
        ' Maps the free-dof solution back to node order; nodes whose dof is prescribed keep a zero
        ' increment.
        Dim deltaq(Nodes.Count - 1) As Double
        For i = 0 To Npwfree - 1
            deltaq(MappingSchemeInvFlow(i)) = Rint(i)
        Next

        For i = 0 To Nodes.Count - 1
            ' A slaved node receives the increment of the node it is slaved to, matching the dof
            ' substitution made during assembly.
            If SlavingMapFlow(i) <> -1 Then
                dH(i) = dH(i) + deltaq(SlavingMapFlow(i))
            Else
                dH(i) = dH(i) + deltaq(i)
            End If
        Next
        ' Reports zero to the caller, whose loop then ends.
        tolerance = 1 * (0)
    End Sub
#End Region

#Region "OUTPUT"
    'fetch for views----------------Fetch-------------
    Public Function getNodes() As List(Of node2d)
        ' Returns the solver's own list object, so any change made by the caller is seen by the
        ' solver.
        Return Nodes
    End Function

    Public Function getElements() As List(Of Element)
        Return elements
    End Function
    ''' <summary>
    ''' RestrainedNodes holds 0-based node indices, which are used directly without the -1 applied
    ''' to stage node ids below.
    ''' </summary>
    Public Function getrestrainedNodes() As List(Of node2d)
        Dim restrainedNode As New List(Of node2d)
        Dim i As Integer
        For i = 0 To RestrainedNodes.Count - 1
            restrainedNode.Add(Nodes(RestrainedNodes(i)))
        Next
        Return restrainedNode
    End Function


    Public Function getDeactivateNodes() As List(Of node2d)
        Dim deActivatedNodes As New List(Of node2d)
        Dim i As Integer
        ' DeactivateNodes holds 1-based node ids for the current stage.
        For i = 0 To FemStages(currentStage).DeactivateNodes.Count - 1
            deActivatedNodes.Add(Nodes(FemStages(currentStage).DeactivateNodes(i) - 1))
        Next

        Return deActivatedNodes
    End Function
    Public Function getDeactivateNodesFlow() As List(Of node2d)
        Dim deActivatedNodes As New List(Of node2d)
        Dim i As Integer
        ' Works like getDeactivateNodes but reads the flow deactivation list.
        For i = 0 To FemStages(currentStage).DeactivateNodesFlow.Count - 1
            deActivatedNodes.Add(Nodes(FemStages(currentStage).DeactivateNodesFlow(i) - 1))
        Next

        Return deActivatedNodes
    End Function

    Public Function getHonodes() As List(Of node2d)
        Dim hNodes As New List(Of node2d)
        Dim i As Integer
        ' Nodes with a prescribed flow head in the current stage, looked up by their 1-based
        ' NodeId.
        For i = 0 To FemStages(currentStage).imposeHnodesFlow.Count - 1
            hNodes.Add(Nodes(FemStages(currentStage).imposeHnodesFlow(i).NodeId - 1))
        Next
        Return hNodes
    End Function

    ''' <summary>
    ''' No return type is declared, so the count is returned as Object.
    ''' </summary>
    Public Function getNstages()
        Return FemStages.Count
    End Function
#End Region

#Region "diagnostic"
    Public Sub rundiagnostic()

        Dim i As Integer
        For i = 0 To elements.Count - 1
        Next
    End Sub
#End Region
End Class
''' <summary>
''' Load record for one element holding two x intensities and two z intensities.
''' </summary>
Public Class trapezoidload
    Public elementId As Integer
    Public Qx1 As Double
    Public qx2 As Double
    Public qz1 As Double
    Public qz2 As Double
    ''' <summary>
    ''' The parameters are untyped, so each argument is converted to its field's type when it is
    ''' assigned.
    ''' </summary>
    Public Sub New(ByVal eleid, ByVal qx1, ByVal qx2, ByVal qz1, ByVal qz2)
        Me.elementId = eleid
        Me.Qx1 = qx1
        Me.qx2 = qx2
        Me.qz1 = qz1
        Me.qz2 = qz2
    End Sub
End Class
''' <summary>
''' Linear traction on the three edges of a triangle. For edge ab, measured by a fraction s from 0
''' to 1, Txab/Tyab are the x/y values at s = 0 and Txba/Tyba the values at s = 1. Liab and Lfab
''' bound the loaded stretch of that edge.
''' </summary>
Public Class TriangleTraction
    Public elementId As Integer
    Public Tx12 As Double
    Public Tx21 As Double
    Public Tx13 As Double
    Public Tx31 As Double
    Public Tx23 As Double
    Public Tx32 As Double

    Public Ty12 As Double
    Public Ty21 As Double
    Public Ty13 As Double
    Public Ty31 As Double
    Public Ty23 As Double
    Public Ty32 As Double

    Public Li12 As Double
    Public Li13 As Double
    Public Li23 As Double

    Public Lf12 As Double
    Public Lf13 As Double
    Public Lf23 As Double

    ''' <summary>
    ''' Whole-edge load: each edge is loaded from fraction 0 to 1, so the given values are stored
    ''' unchanged.
    ''' </summary>
    Public Sub New(ByRef elementid As Integer, ByRef Tx12 As Double, ByRef Tx21 As Double, ByRef Tx13 As Double, ByRef Tx31 As Double, ByRef Tx23 As Double, ByRef Tx32 As Double, ByRef Ty12 As Double, ByRef Ty21 As Double, ByRef Ty13 As Double, ByRef Ty31 As Double, ByRef Ty23 As Double, ByRef Ty32 As Double)
        Me.elementId = elementid
        Me.Tx12 = Tx12
        Me.Tx21 = Tx21
        Me.Tx13 = Tx13
        Me.Tx31 = Tx31
        Me.Tx23 = Tx23
        Me.Tx32 = Tx32

        Me.Ty12 = Ty12
        Me.Ty21 = Ty21
        Me.Ty13 = Ty13
        Me.Ty31 = Ty31
        Me.Ty23 = Ty23
        Me.Ty32 = Ty32

        Li12 = 0
        Li13 = 0
        Li23 = 0
        Lf12 = 1
        Lf13 = 1
        Lf23 = 1
    End Sub
    ''' <summary>
    ''' Partial load: the values are given at fractions li and lf of each edge and are extrapolated
    ''' along the same line to fractions 0 and 1, the form that QuadAddContrib expects.
    ''' </summary>
    Public Sub New(ByRef elementid As Integer,
                   ByRef Tx12 As Double, ByRef Tx21 As Double, ByRef Tx13 As Double, ByRef Tx31 As Double, ByRef Tx23 As Double, ByRef Tx32 As Double,
                    ByRef Ty12 As Double, ByRef Ty21 As Double, ByRef Ty13 As Double, ByRef Ty31 As Double, ByRef Ty23 As Double, ByRef Ty32 As Double,
                   ByRef li12 As Double, ByRef lf12 As Double, ByRef li13 As Double, ByRef lf13 As Double, ByRef li23 As Double, ByRef lf23 As Double)
        Me.elementId = elementid
        ' With slope s = (T21 - T12)/(lf - li), the value at 0 is T12 - li*s and the value at 1 is
        ' T21 + (1 - lf)*s. For example, li = 0.25, lf = 0.75, T12 = 2 and T21 = 4 give s = 4 and
        ' stored values 1 and 5. If li equals lf, that edge's values stay 0.
        If lf12 - li12 <> 0 Then
            Me.Tx12 = Tx12 - (li12 * (Tx21 - Tx12) / (lf12 - li12))
            Me.Tx21 = Tx21 + ((1 - lf12) * (Tx21 - Tx12) / (lf12 - li12))

            Me.Ty12 = Ty12 - (li12 * (Ty21 - Ty12) / (lf12 - li12))
            Me.Ty21 = Ty21 + ((1 - lf12) * (Ty21 - Ty12) / (lf12 - li12))
        End If
        If lf13 - li13 <> 0 Then
            Me.Tx13 = Tx13 - (li13 * (Tx31 - Tx13) / (lf13 - li13))
            Me.Tx31 = Tx31 + ((1 - lf13) * (Tx31 - Tx13) / (lf13 - li13))

            Me.Ty13 = Ty13 - (li13 * (Ty31 - Ty13) / (lf13 - li13))
            Me.Ty31 = Ty31 + ((1 - lf13) * (Ty31 - Ty13) / (lf13 - li13))
        End If
        If lf23 - li23 <> 0 Then
            Me.Tx23 = Tx23 - (li23 * (Tx32 - Tx23) / (lf23 - li23))
            Me.Tx32 = Tx32 + ((1 - lf23) * (Tx32 - Tx23) / (lf23 - li23))

            Me.Ty23 = Ty23 - (li23 * (Ty32 - Ty23) / (lf23 - li23))
            Me.Ty32 = Ty32 + ((1 - lf23) * (Ty32 - Ty23) / (lf23 - li23))
        End If

        ' The bounds are kept because QuadAddContrib integrates only between Li and Lf.
        Me.Li12 = li12
        Me.Li13 = li13
        Me.Li23 = li23

        Me.Lf12 = lf12
        Me.Lf13 = lf13
        Me.Lf23 = lf23
    End Sub

    ''' <summary>
    ''' Returns load component i (0 to 11, with even i for x and odd i for y). Each edge's linear
    ''' traction is integrated over its loaded stretch against a quadratic weight and scaled by the
    ''' edge length L12, L13 or L23. Components 0 to 5 use the end weight 2u²-u and components 6 to
    ''' 11 use the mid-edge weight 4s(1-s). Any other i returns 0, and with no declared return type
    ''' the Double comes back as Object.
    ''' </summary>
    Public Function QuadAddContrib(ByRef i As Integer, ByRef L12 As Double, ByRef L13 As Double, ByRef L23 As Double)
        Dim returnValue As Double
        If i = 0 Then
            ' With u = 1 - s, the traction on edge 12 is Tx21 + (Tx12 - Tx21)u, and both
            ' antiderivatives are evaluated from u = 1 - Lf to u = 1 - Li. A uniform load T over
            ' the whole edge gives (2/3 - 1/2)T·L12 = T·L12/6.
            returnValue += ((2 / 3 * Math.Pow(1 - Li12, 3) - (Math.Pow(1 - Li12, 2)) / 2) * Tx21 -
                            (2 / 3 * Math.Pow(1 - Lf12, 3) - (Math.Pow(1 - Lf12, 2)) / 2) * Tx21) * L12

            returnValue += (((1 / 2) * Math.Pow(1 - Li12, 4) - (Math.Pow(1 - Li12, 3)) / 3) * (Tx12 - Tx21) -
                            ((1 / 2) * Math.Pow(1 - Lf12, 4) - (Math.Pow(1 - Lf12, 3)) / 3) * (Tx12 - Tx21)) * L12

            ' Edge 13 contributes in the same way, weighted toward its s = 0 end, which it shares
            ' with edge 12 in component 0.
            returnValue += ((2 / 3 * Math.Pow(1 - Li13, 3) - (Math.Pow(1 - Li13, 2)) / 2) * Tx31 -
                            (2 / 3 * Math.Pow(1 - Lf13, 3) - (Math.Pow(1 - Lf13, 2)) / 2) * Tx31) * L13

            returnValue += (((1 / 2) * Math.Pow(1 - Li13, 4) - (Math.Pow(1 - Li13, 3)) / 3) * (Tx13 - Tx31) -
                            ((1 / 2) * Math.Pow(1 - Lf13, 4) - (Math.Pow(1 - Lf13, 3)) / 3) * (Tx13 - Tx31)) * L13
        ElseIf i = 1 Then
            ' The y counterpart of component 0, using the Ty values of edges 12 and 13.
            returnValue += ((2 / 3 * Math.Pow(1 - Li12, 3) - (Math.Pow(1 - Li12, 2)) / 2) * Ty21 -
                            (2 / 3 * Math.Pow(1 - Lf12, 3) - (Math.Pow(1 - Lf12, 2)) / 2) * Ty21) * L12

            returnValue += (((1 / 2) * Math.Pow(1 - Li12, 4) - (Math.Pow(1 - Li12, 3)) / 3) * (Ty12 - Ty21) -
                            ((1 / 2) * Math.Pow(1 - Lf12, 4) - (Math.Pow(1 - Lf12, 3)) / 3) * (Ty12 - Ty21)) * L12

            returnValue += ((2 / 3 * Math.Pow(1 - Li13, 3) - (Math.Pow(1 - Li13, 2)) / 2) * Ty31 -
                            (2 / 3 * Math.Pow(1 - Lf13, 3) - (Math.Pow(1 - Lf13, 2)) / 2) * Ty31) * L13

            returnValue += (((1 / 2) * Math.Pow(1 - Li13, 4) - (Math.Pow(1 - Li13, 3)) / 3) * (Ty13 - Ty31) -
                            ((1 / 2) * Math.Pow(1 - Lf13, 4) - (Math.Pow(1 - Lf13, 3)) / 3) * (Ty13 - Ty31)) * L13
        ElseIf i = 2 Then
            ' Component 2 weights edge 23 toward its s = 0 end through u = 1 - s, and edge 12
            ' toward its s = 1 end. For edge 12, the antiderivatives in s are evaluated from Li to
            ' Lf.
            returnValue += ((2 / 3 * Math.Pow(1 - Li23, 3) - (Math.Pow(1 - Li23, 2)) / 2) * Tx32 -
                            (2 / 3 * Math.Pow(1 - Lf23, 3) - (Math.Pow(1 - Lf23, 2)) / 2) * Tx32) * L23

            returnValue += (((1 / 2) * Math.Pow(1 - Li23, 4) - (Math.Pow(1 - Li23, 3)) / 3) * (Tx23 - Tx32) -
                            ((1 / 2) * Math.Pow(1 - Lf23, 4) - (Math.Pow(1 - Lf23, 3)) / 3) * (Tx23 - Tx32)) * L23

            returnValue += ((2 / 3 * Math.Pow(Lf12, 3) - (Math.Pow(Lf12, 2)) / 2) * Tx12 -
                     (2 / 3 * Math.Pow(Li12, 3) - (Math.Pow(Li12, 2)) / 2) * Tx12) * L12

            returnValue += (((1 / 2) * Math.Pow(Lf12, 4) - (Math.Pow(Lf12, 3)) / 3) * (Tx21 - Tx12) -
                            ((1 / 2) * Math.Pow(Li12, 4) - (Math.Pow(Li12, 3)) / 3) * (Tx21 - Tx12)) * L12

        ElseIf i = 3 Then
            returnValue += ((2 / 3 * Math.Pow(1 - Li23, 3) - (Math.Pow(1 - Li23, 2)) / 2) * Ty32 -
                            (2 / 3 * Math.Pow(1 - Lf23, 3) - (Math.Pow(1 - Lf23, 2)) / 2) * Ty32) * L23

            returnValue += (((1 / 2) * Math.Pow(1 - Li23, 4) - (Math.Pow(1 - Li23, 3)) / 3) * (Ty23 - Ty32) -
                            ((1 / 2) * Math.Pow(1 - Lf23, 4) - (Math.Pow(1 - Lf23, 3)) / 3) * (Ty23 - Ty32)) * L23

            ' Edge 12 is weighted toward its s = 1 end, as in component 2, but uses the Ty values.
            returnValue += ((2 / 3 * Math.Pow(Lf12, 3) - (Math.Pow(Lf12, 2)) / 2) * Ty12 -
                     (2 / 3 * Math.Pow(Li12, 3) - (Math.Pow(Li12, 2)) / 2) * Ty12) * L12

            returnValue += (((1 / 2) * Math.Pow(Lf12, 4) - (Math.Pow(Lf12, 3)) / 3) * (Ty21 - Ty12) -
                            ((1 / 2) * Math.Pow(Li12, 4) - (Math.Pow(Li12, 3)) / 3) * (Ty21 - Ty12)) * L12
        ElseIf i = 4 Then
            ' Edges 13 and 23 meet at their s = 1 ends, so both are integrated directly in s from
            ' Li to Lf.
            returnValue += ((2 / 3 * Math.Pow(Lf13, 3) - (Math.Pow(Lf13, 2)) / 2) * Tx13 -
                     (2 / 3 * Math.Pow(Li13, 3) - (Math.Pow(Li13, 2)) / 2) * Tx13) * L13

            returnValue += (((1 / 2) * Math.Pow(Lf13, 4) - (Math.Pow(Lf13, 3)) / 3) * (Tx31 - Tx13) -
                            ((1 / 2) * Math.Pow(Li13, 4) - (Math.Pow(Li13, 3)) / 3) * (Tx31 - Tx13)) * L13

            returnValue += ((2 / 3 * Math.Pow(Lf23, 3) - (Math.Pow(Lf23, 2)) / 2) * Tx23 -
                     (2 / 3 * Math.Pow(Li23, 3) - (Math.Pow(Li23, 2)) / 2) * Tx23) * L23

            returnValue += (((1 / 2) * Math.Pow(Lf23, 4) - (Math.Pow(Lf23, 3)) / 3) * (Tx32 - Tx23) -
                            ((1 / 2) * Math.Pow(Li23, 4) - (Math.Pow(Li23, 3)) / 3) * (Tx32 - Tx23)) * L23
        ElseIf i = 5 Then
            returnValue += ((2 / 3 * Math.Pow(Lf13, 3) - (Math.Pow(Lf13, 2)) / 2) * Ty13 -
                     (2 / 3 * Math.Pow(Li13, 3) - (Math.Pow(Li13, 2)) / 2) * Ty13) * L13

            returnValue += (((1 / 2) * Math.Pow(Lf13, 4) - (Math.Pow(Lf13, 3)) / 3) * (Ty31 - Ty13) -
                            ((1 / 2) * Math.Pow(Li13, 4) - (Math.Pow(Li13, 3)) / 3) * (Ty31 - Ty13)) * L13

            returnValue += ((2 / 3 * Math.Pow(Lf23, 3) - (Math.Pow(Lf23, 2)) / 2) * Ty23 -
                     (2 / 3 * Math.Pow(Li23, 3) - (Math.Pow(Li23, 2)) / 2) * Ty23) * L23

            returnValue += (((1 / 2) * Math.Pow(Lf23, 4) - (Math.Pow(Lf23, 3)) / 3) * (Ty32 - Ty23) -
                            ((1 / 2) * Math.Pow(Li23, 4) - (Math.Pow(Li23, 3)) / 3) * (Ty32 - Ty23)) * L23
        ElseIf i = 6 Then
            ' Mid-edge weight 4s(1-s): multiplied by Tx12 it integrates to 2s² - 4/3 s³, and
            ' multiplied by (Tx21 - Tx12)s it integrates to 4/3 s³ - s⁴. A uniform load T over the
            ' whole edge gives (2 - 4/3)T·L12 = 2/3 T·L12.
            returnValue += ((2 * Math.Pow(Lf12, 2) - 4 / 3 * Math.Pow(Lf12, 3)) * Tx12 -
                     (2 * Math.Pow(Li12, 2) - 4 / 3 * Math.Pow(Li12, 3)) * Tx12) * L12

            returnValue += ((4 / 3 * Math.Pow(Lf12, 3) - Math.Pow(Lf12, 4)) * (Tx21 - Tx12) -
                            (4 / 3 * Math.Pow(Li12, 3) - Math.Pow(Li12, 4)) * (Tx21 - Tx12)) * L12
        ElseIf i = 7 Then
            returnValue += ((2 * Math.Pow(Lf12, 2) - 4 / 3 * Math.Pow(Lf12, 3)) * Ty12 -
          (2 * Math.Pow(Li12, 2) - 4 / 3 * Math.Pow(Li12, 3)) * Ty12) * L12

            returnValue += ((4 / 3 * Math.Pow(Lf12, 3) - Math.Pow(Lf12, 4)) * (Ty21 - Ty12) -
                            (4 / 3 * Math.Pow(Li12, 3) - Math.Pow(Li12, 4)) * (Ty21 - Ty12)) * L12
        ElseIf i = 8 Then
            ' The same mid-edge integral, applied to edge 23 for x.
            returnValue += ((2 * Math.Pow(Lf23, 2) - 4 / 3 * Math.Pow(Lf23, 3)) * Tx23 -
                     (2 * Math.Pow(Li23, 2) - 4 / 3 * Math.Pow(Li23, 3)) * Tx23) * L23

            returnValue += ((4 / 3 * Math.Pow(Lf23, 3) - Math.Pow(Lf23, 4)) * (Tx32 - Tx23) -
                            (4 / 3 * Math.Pow(Li23, 3) - Math.Pow(Li23, 4)) * (Tx32 - Tx23)) * L23
        ElseIf i = 9 Then
            returnValue += ((2 * Math.Pow(Lf23, 2) - 4 / 3 * Math.Pow(Lf23, 3)) * Ty23 -
                     (2 * Math.Pow(Li23, 2) - 4 / 3 * Math.Pow(Li23, 3)) * Ty23) * L23

            returnValue += ((4 / 3 * Math.Pow(Lf23, 3) - Math.Pow(Lf23, 4)) * (Ty32 - Ty23) -
                            (4 / 3 * Math.Pow(Li23, 3) - Math.Pow(Li23, 4)) * (Ty32 - Ty23)) * L23
        ElseIf i = 10 Then
            ' The same mid-edge integral, applied to edge 13 for x.
            returnValue += ((2 * Math.Pow(Lf13, 2) - 4 / 3 * Math.Pow(Lf13, 3)) * Tx13 -
                     (2 * Math.Pow(Li13, 2) - 4 / 3 * Math.Pow(Li13, 3)) * Tx13) * L13

            returnValue += ((4 / 3 * Math.Pow(Lf13, 3) - Math.Pow(Lf13, 4)) * (Tx31 - Tx13) -
                            (4 / 3 * Math.Pow(Li13, 3) - Math.Pow(Li13, 4)) * (Tx31 - Tx13)) * L13
        ElseIf i = 11 Then
            returnValue += ((2 * Math.Pow(Lf13, 2) - 4 / 3 * Math.Pow(Lf13, 3)) * Ty13 -
                     (2 * Math.Pow(Li13, 2) - 4 / 3 * Math.Pow(Li13, 3)) * Ty13) * L13

            returnValue += ((4 / 3 * Math.Pow(Lf13, 3) - Math.Pow(Lf13, 4)) * (Ty31 - Ty13) -
                            (4 / 3 * Math.Pow(Li13, 3) - Math.Pow(Li13, 4)) * (Ty31 - Ty13)) * L13
        End If
        ' Starts from the Double default of 0, so an i outside 0 to 11 falls through and returns
        ' 0.
        Return returnValue
    End Function
End Class
