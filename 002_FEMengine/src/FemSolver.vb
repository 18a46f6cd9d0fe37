' Holds a finite-element model made of nodes, elements and an ordered list of analysis stages, and
' prepares its numbering before each stage runs. Nodes, elements, permanent restraints and stages
' are added first. For each stage, RunMultistageAnalysis calls StageUpdate and then
' preprocessingSubroutines, which computes element shape functions and reorders the displacement
' DOFs. Free DOFs come first; restrained, deactivated, prescribed and slave DOFs come after them.
' Parallel routines build the same free-then-fixed ordering for one head or pressure value per
' node in flow, unconfined flow and consolidation runs, and inverse maps trace a renumbered index
' back to a readable node description. All renumbering reads FemStages(currentStage) and writes
' shared mapping arrays and counts that the analysis routines then consume.
Imports MathNet.Numerics.Distributions
Imports System.Runtime.InteropServices.ComTypes
Imports System.ComponentModel

Partial Public Class FemSolver
    ''' <summary>
    ''' Advanced by one in RunMultistageAnalysis for every stage that does not end in a coupled
    ''' hand-off, including stages passed over on restart.
    ''' </summary>
    Public analysiscurrentstage As Integer
    Private StartTime As Date
    Private TimeAssembly As Double
    Private TimeMatrixCreation As Double
    Private TimeSolver As Double
    Private Timescaling As Double

    Private ReportTime As Boolean = True
    Public t_Kassembly As Double
    Public t_Fint As Double
    Public t_FactSolve As Double
    Public t_SolveAdd As Double
    Public T_LSQ As Double
    Public t_Dyna As Double


    Public timerAnalysis(19) As Double

    ''' <summary>
    ''' Holds one of the three Algo constants below; the addStage overload taking Object arguments
    ''' copies it, together with combineAlgorithms, substepmethod and the iteration settings, so
    ''' these must be set before that overload is called.
    ''' </summary>
    Public SolverAlgorithm As Integer
    Public Const AlgolinesearchNewton As Integer = 0
    Public Const AlgoModifiedNewton As Integer = 1
    Public Const AlgoKrylovNewton As Integer = 2


    Public combineAlgorithms As Boolean = False
    Public substepmethod As Integer
    Public elements As New List(Of Element)
    ''' <summary>
    ''' Node ids elsewhere are 1-based, so node id n lives at Nodes(n - 1); the RenumberedDOFto
    ''' lookups assume original DOFs run consecutively in this list's order.
    ''' </summary>
    Public Nodes As New List(Of node2d)  'list of nodes in mesh

    ''' <summary>
    ''' Ordered stages; RunMultistageAnalysis visits them by index, and every renumbering routine
    ''' reads the one at currentStage.
    ''' </summary>
    Private FemStages As New List(Of FemStage)
    Private materials As New List(Of Object)
    Private uniaxialMaterials As New List(Of uniaxialLaw)
    Private TimeHistories As New List(Of TimeHistory)
    ''' <summary>
    ''' 0-based indices into Nodes of nodes with permanent restraints; ReNumbering applies them,
    ''' ReNumberingDyn does not.
    ''' </summary>
    Public RestrainedNodes As New List(Of Integer)
    Private MOR_Analysis As ModelOrderRedution = New ModelOrderRedution

    Private worker As BackgroundWorker

    Private currentStage As Integer = 0
    Private currentLoadPattern As Integer = 0

    ''' <summary>
    ''' Total displacement DOFs, handed to each node as it is added; every DOF mapping array is
    ''' sized from it.
    ''' </summary>
    Public NDofs As Integer
    ''' <summary>
    ''' Sum of true restraint flags over all AddnodeRestrains2D calls; ReNumbering starts its
    ''' inactive count from this value.
    ''' </summary>
    Public NconstrainedDofs As Integer
    Public NfreeDofs As Integer
    ''' <summary>
    ''' Count of DOFs placed after the free block, set by ReNumbering or ReNumberingDyn, from which
    ''' NfreeDofs = NDofs - NinactiveDofs.
    ''' </summary>
    Public NinactiveDofs As Integer


    ''' <summary>
    ''' MappingScheme(original index) gives the renumbered position and MappingSchemeInv is its
    ''' inverse; positions below NfreeDofs are free DOFs.
    ''' </summary>
    Private MappingScheme(), MappingSchemeInv() As Integer
    ''' <summary>
    ''' -1 for an independent DOF, otherwise the original index of the root master DOF whose value
    ''' it copies.
    ''' </summary>
    Private SlavingMap() As Integer
    ''' <summary>
    ''' These defaults reach a stage only through the addStage overload with Object arguments, which
    ''' copies them when it is called.
    ''' </summary>
    Private SolverAcceptanceTolerance As Double = 0.01
    Private SubstepingTolerance As Double = 0.01
    Private MaxIterations As Integer = 100
    Private SubstepingInitialDist As Double = 0.05
    Private Desired_minIt As Integer = -1
    Private Desired_maxIt As Integer = 1000
    Private over_relaxation As Double = 1.2
    Private substep_Max_Threshold As Double = 0.1

    'url for solution save
    Private analysisUrl, outputUrl As String

    'variables for flow analysis
    Private rho_gwater As Double = 0.0
    ''' <summary>
    ''' Sizes of the free, imposed-head and inactive blocks of the flow numbering, laid out in that
    ''' order.
    ''' </summary>
    Private Npwfree, NpwConstrained, NpwInactive As Integer
    Private MappingSchemeFlow() As  Integer
    Private MappingSchemeInvFlow() As Integer
    Private SlavingMapFlow() As Integer
    ''' <summary>
    ''' Sizes of the free, imposed and inactive blocks of the consolidation numbering, laid out in
    ''' that order.
    ''' </summary>
    Private Nconsolfree, NconsolConstrained, NconsolInactive As Integer
    Private MappingSchemeConsol() As Integer
    Private MappingSchemeInvConsol() As Integer

    'variables for dynamic analysis
    Private betaN As Double = 0.25
    Private gammaN As Double = 0.5

    'variables for restarting analysis from a failed stage
    Public runonlyflow As Boolean = False
    Public runfromstage As Boolean = False

    'To be used in conjunction with the above boolean
    Public LastStage As Integer = 0 'Last stage which was solved before the computation was broken


    ''' <summary>
    ''' A BackgroundWorker is stored only when one is supplied; otherwise worker stays Nothing.
    ''' </summary>
    Public Sub New(Optional worker As BackgroundWorker = Nothing)
        If Not IsNothing(worker) Then
            Me.worker = worker
        End If
    End Sub


    Public Sub addElement(ByRef element As Element)
        elements.Add(element)
    End Sub

    ''' <summary>
    ''' The node receives NDofs before joining the list; ReNumbering indexes its DOFs as initialDof
    ''' - 1 + j in arrays sized by NDofs, so all nodes must be added before preprocessing.
    ''' </summary>
    Public Sub addNode(ByRef node As node2d)
        node.mapDofs(NDofs)
        Nodes.Add(node)
    End Sub


    ''' <summary>
    ''' nodeid is 1-based and is kept 0-based in RestrainedNodes. The flag array itself is stored on
    ''' the node, and each true flag adds one to NconstrainedDofs, so a node's restraints should be
    ''' given once for the count to match the flags ReNumbering sets.
    ''' </summary>
    Public Sub AddnodeRestrains2D(nodeid As Integer, ByRef NodeRestrains() As Boolean)

        RestrainedNodes.Add(nodeid - 1)
        Nodes(nodeid - 1).Restrains = NodeRestrains
        For k = 0 To NodeRestrains.Count - 1
            If NodeRestrains(k) = True Then
                NconstrainedDofs += 1
            End If
        Next
    End Sub


    'adds a nonlinear solver stage to the array of solving stages
    Public Sub addStage(StageTolerance As Double)
        FemStages.Add(New FemStage(StageTolerance))
    End Sub


    'adds a nonlinear solver stage to the array of solving stages
    Public Sub addStage(StageTolerance As Object, substepTolerance As Object, initialDist As Object)
        ' Copies the solver-wide algorithm, substep and iteration settings as they are now; these
        ' are value types, so later changes to the fields do not reach this stage.
        FemStages.Add(New FemStage(StageTolerance, substepTolerance, initialDist, Me.SolverAlgorithm, Me.combineAlgorithms, Me.substepmethod, Me.MaxIterations, Me.Desired_minIt, Me.Desired_maxIt, Me.over_relaxation))
    End Sub

    'adds a nonlinear solver stage to the array of solving stages
    Public Sub addStage(StageTolerance As Double, substepTolerance As Double, initialDist As Double, Algorithm As Integer, combineAlgos As Boolean, SubstepMethod As Integer, maxIt As Integer, DesMin As Integer, DesMax As Integer, w_relax As Double)
        FemStages.Add(New FemStage(StageTolerance, substepTolerance, initialDist, Algorithm, combineAlgos, SubstepMethod, maxIt, DesMin, DesMax, w_relax))
    End Sub


    Public Sub addAnalysisUrl(analurl As String, outputurl As String)
        analysisUrl = analurl
        Me.outputUrl = outputurl
    End Sub

    ''' <summary>
    ''' Order matters: ReNumbering reads the current stage and sets NinactiveDofs, which the last
    ''' line needs, so this runs after the stage is selected.
    ''' </summary>
    Public Sub preprocessingSubroutines()
        ConstantValues.parametrizeConstants()
        ShapeFunctionCalculation2D()
        ReNumbering()
        NfreeDofs = NDofs - NinactiveDofs
    End Sub
    ''' <summary>
    ''' Gathers each element's node coordinates in the element's own node order (nodesId holds
    ''' 1-based ids) and passes them to the element; 3D elements also receive z, and elements
    ''' without shape functions are skipped.
    ''' </summary>
    Public Sub ShapeFunctionCalculation2D()

        Dim ElementX(), ElementY(), Elementz() As Double

        For i = 0 To elements.Count - 1
            If elements(i).hasShapeFunctions Then
                If elements(i).is3D Then

                    ' The arrays are resized per element, so elements with different node counts
                    ' can share them.
                    ReDim ElementX(UBound(elements(i).nodesId)), ElementY(UBound(elements(i).nodesId)), Elementz(UBound(elements(i).nodesId))
                    For j = 0 To UBound(elements(i).nodesId)
                        ElementX(j) = Nodes(elements(i).nodesId(j) - 1).x
                        ElementY(j) = Nodes(elements(i).nodesId(j) - 1).y
                        Elementz(j) = Nodes(elements(i).nodesId(j) - 1).z
                    Next
                    elements(i).calculateShapeFunction(ElementX, ElementY, Elementz)

                Else
                    ReDim ElementX(UBound(elements(i).nodesId)), ElementY(UBound(elements(i).nodesId))
                    For j = 0 To UBound(elements(i).nodesId)
                        ElementX(j) = Nodes(elements(i).nodesId(j) - 1).x
                        ElementY(j) = Nodes(elements(i).nodesId(j) - 1).y
                    Next

                    elements(i).calculateShapeFunction(ElementX, ElementY)
                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Marks every DOF that leaves the solve, then lays DOFs out with free ones first in original
    ''' order and marked ones after. Example: NDofs = 6 with original DOFs 1 and 4 marked gives
    ''' NinactiveDofs = 2, MappingScheme = {0, 4, 1, 2, 5, 3} and MappingSchemeInv = {0, 2, 3, 5, 1,
    ''' 4}.
    ''' </summary>
    Public Sub ReNumbering()

        Dim Restrained() As Boolean
        Dim NFreeFound As Integer
        Dim NconstFound As Integer
        ReDim Restrained(NDofs - 1)
        ReDim MappingScheme(NDofs - 1)
        ReDim MappingSchemeInv(NDofs - 1)

        ' Permanent restraints from AddnodeRestrains2D; their count is already in
        ' NconstrainedDofs, so here they only set flags.
        For i = 0 To RestrainedNodes.Count - 1
            For j = 0 To Nodes(RestrainedNodes(i)).numDof - 1
                Restrained(Nodes(RestrainedNodes(i)).initialDof - 1 + j) = Nodes(RestrainedNodes(i)).Restrains(j)
            Next
        Next
        ' Each later source adds to this count only for a DOF not yet marked, so a DOF hit by
        ' several sources counts once.
        NinactiveDofs = NconstrainedDofs

        'add to the list of nodes that are restrained in the stage level
        For i = 0 To FemStages(currentStage).restrainNodes.Count - 1
            For j = 0 To Nodes(FemStages(currentStage).restrainNodes(i).NodeId - 1).numDof - 1
                If FemStages(currentStage).restrainNodes(i).Restrains(j) Then
                    If Not Restrained(Nodes(FemStages(currentStage).restrainNodes(i).NodeId - 1).initialDof - 1 + j) Then
                        NinactiveDofs += 1
                    End If
                    Restrained(Nodes(FemStages(currentStage).restrainNodes(i).NodeId - 1).initialDof - 1 + j) = True
                End If
            Next
        Next


        ' A deactivated node loses all of its DOFs.
        For i = 0 To FemStages(currentStage).DeactivateNodes.Count - 1
            For j = 0 To Nodes(FemStages(currentStage).DeactivateNodes(i) - 1).numDof - 1
                If Not Restrained(Nodes(FemStages(currentStage).DeactivateNodes(i) - 1).initialDof - 1 + j) Then
                    NinactiveDofs += 1
                End If
                Restrained(Nodes(FemStages(currentStage).DeactivateNodes(i) - 1).initialDof - 1 + j) = True
            Next
        Next

        ' ndof is 1-based, so r picks one direction of the node; only that DOF is removed because
        ' its value is prescribed.
        For i = 0 To FemStages(currentStage).imposedDisplacements.Count - 1
            Dim r As Integer = FemStages(currentStage).imposedDisplacements(i).ndof - 1
            If Not Restrained(Nodes(FemStages(currentStage).imposedDisplacements(i).nodeid - 1).initialDof - 1 + r) Then
                NinactiveDofs += 1
            End If
            Restrained(Nodes(FemStages(currentStage).imposedDisplacements(i).nodeid - 1).initialDof - 1 + r) = True
        Next

        ' Slave DOFs leave the solve; their values come from the master through SlavingMap.
        For i = 0 To FemStages(currentStage).equalDofs.Count - 1
            For j = 0 To FemStages(currentStage).equalDofs(i).NumberOfDOFs - 1
                If Not Restrained(Nodes(FemStages(currentStage).equalDofs(i).SlaveNodeId - 1).initialDof - 1 + j) Then
                    NinactiveDofs += 1
                End If
                Restrained(Nodes(FemStages(currentStage).equalDofs(i).SlaveNodeId - 1).initialDof - 1 + j) = True
            Next
        Next

        ' Free DOFs fill positions 0 to NDofs - NinactiveDofs - 1, and marked ones continue from
        ' there. The inverse is filled in the same pass, so both remain a permutation only while
        ' NinactiveDofs equals the number of marked flags.
        For i = 0 To NDofs - 1

            If Not Restrained(i) Then
                MappingScheme(i) = NFreeFound
                MappingSchemeInv(NFreeFound) = i
                NFreeFound += 1
            Else
                MappingScheme(i) = NconstFound + NDofs - NinactiveDofs
                MappingSchemeInv(NconstFound + NDofs - NinactiveDofs) = i
                NconstFound += 1
            End If

        Next


        'slaving map
        'the number = -1 corresponds to the master Node DOFs
        'the other numbers refer to the slave DOFs and indicate to which node in the pair they correspond to
        ReDim SlavingMap(NDofs - 1)
        For i = 0 To NDofs - 1
            SlavingMap(i) = -1
        Next


        ' If the master is itself a slave, the new slave points to the master's own target, so
        ' chains collapse to the root; this needs the master's pair to appear earlier in
        ' equalDofs. Example: pair (node 2 slaved to 1) followed by (node 3 slaved to 2) maps both
        ' to node 1's DOF.
        For i = 0 To FemStages(currentStage).equalDofs.Count - 1
            For j = 0 To FemStages(currentStage).equalDofs(i).NumberOfDOFs - 1
                If SlavingMap(Nodes(FemStages(currentStage).equalDofs(i).MasterNodeId - 1).initialDof - 1 + j) = -1 Then
                    SlavingMap(Nodes(FemStages(currentStage).equalDofs(i).SlaveNodeId - 1).initialDof - 1 + j) = Nodes(FemStages(currentStage).equalDofs(i).MasterNodeId - 1).initialDof - 1 + j

                Else
                    SlavingMap(Nodes(FemStages(currentStage).equalDofs(i).SlaveNodeId - 1).initialDof - 1 + j) = SlavingMap(Nodes(FemStages(currentStage).equalDofs(i).MasterNodeId - 1).initialDof - 1 + j)

                End If
            Next
        Next

    End Sub


    ''' <summary>
    ''' Counts the flow nodes by their code: 0 free, 1 imposed head, 2 inactive.
    ''' </summary>
    Private Sub CountFlowNodes(flowNode() As Integer)
        ' Counts are reset on every call, and a code other than 0, 1 or 2 falls in no block.
        NpwConstrained = 0
        NpwInactive = 0
        Npwfree = 0
        For i = 0 To flowNode.Count - 1
            If flowNode(i) = 0 Then
                Npwfree += 1
            ElseIf flowNode(i) = 1 Then
                NpwConstrained += 1
            ElseIf flowNode(i) = 2 Then
                NpwInactive += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the one-value-per-node flow numbering: free nodes first, then imposed-head nodes,
    ''' then inactive ones. Example: markings {0, 1, 0, 2, 1} give Npwfree = 2, NpwConstrained = 2,
    ''' NpwInactive = 1 and MappingSchemeFlow = {0, 2, 1, 4, 3}.
    ''' </summary>
    Public Sub ReNumberingFlow()
        Dim flowNode() As Integer
        Dim NFreeFound As Integer
        Dim NconstFound As Integer
        Dim NinactiveFound As Integer

        ReDim flowNode(Nodes.Count - 1)
        ReDim MappingSchemeFlow(Nodes.Count - 1)
        ReDim MappingSchemeInvFlow(Nodes.Count - 1)

        'add to the list of nodes that are restrained in the stage level
        For i = 0 To FemStages(currentStage).imposeHnodesFlow.Count - 1
            ' Code 1 may be overwritten by a later list, so a node that is both imposed and
            ' deactivated ends up inactive.
            flowNode(FemStages(currentStage).imposeHnodesFlow(i).NodeId - 1) = 1
        Next

        'add to the list of nodes that are set to inactive in the stage level
        For i = 0 To FemStages(currentStage).DeactivateNodesFlow.Count - 1
            flowNode(FemStages(currentStage).DeactivateNodesFlow(i) - 1) = 2
        Next

        ' Slave nodes are marked inactive last; their head is recovered from the master.
        For i = 0 To FemStages(currentStage).equalDofsFlow.Count - 1
            flowNode(FemStages(currentStage).equalDofsFlow(i).SlaveNodeId - 1) = 2
        Next

        ' The counts are taken from the final markings, so a node listed in several lists is
        ' counted once.
        CountFlowNodes(flowNode)

        ' Any node not coded 0 or 1 goes into the inactive block.
        For i = 0 To Nodes.Count - 1
            If flowNode(i) = 0 Then
                MappingSchemeFlow(i) = NFreeFound
                MappingSchemeInvFlow(NFreeFound) = i
                NFreeFound += 1
            ElseIf flowNode(i) = 1 Then
                MappingSchemeFlow(i) = NconstFound + Npwfree
                MappingSchemeInvFlow(NconstFound + Npwfree) = i
                NconstFound += 1
            Else
                MappingSchemeFlow(i) = NinactiveFound + Npwfree + NpwConstrained
                MappingSchemeInvFlow(NinactiveFound + Npwfree + NpwConstrained) = i
                NinactiveFound += 1
            End If
        Next

        'slaving map
        'the number = -1 corresponds to the master Node DOFs
        'the other numbers refer to the slave DOFs and indicate to which node in the pair they correspond to
        ReDim SlavingMapFlow(Nodes.Count - 1)
        For i = 0 To Nodes.Count - 1
            SlavingMapFlow(i) = -1
        Next


        ' Same root-collapsing rule as SlavingMap, applied per node rather than per DOF.
        For i = 0 To FemStages(currentStage).equalDofsFlow.Count - 1
            If SlavingMapFlow(FemStages(currentStage).equalDofsFlow(i).MasterNodeId - 1) = -1 Then
                SlavingMapFlow(FemStages(currentStage).equalDofsFlow(i).SlaveNodeId - 1) = FemStages(currentStage).equalDofsFlow(i).MasterNodeId - 1
            Else
                SlavingMapFlow(FemStages(currentStage).equalDofsFlow(i).SlaveNodeId - 1) = SlavingMapFlow(FemStages(currentStage).equalDofsFlow(i).MasterNodeId - 1)
            End If
        Next
        
    End Sub

    ''' <summary>
    ''' Works like ReNumberingFlow, but seepage nodes also become imposed-head nodes when they lie
    ''' below the given water table, and nodes in ImpSeepageNodes (1-based ids) are imposed
    ''' unconditionally. Deactivation and slaving are applied afterwards and override both.
    ''' </summary>
    Public Sub ReNumberingFlowUnconfined(ByRef watertable As WaterTable, ByRef ImpSeepageNodes As List(Of Integer))

        Dim flowNode() As Integer
        Dim NFreeFound As Integer
        Dim NconstFound As Integer
        Dim NinactiveFound As Integer
        ReDim flowNode(Nodes.Count - 1)
        ReDim MappingSchemeFlow(Nodes.Count - 1)
        ReDim MappingSchemeInvFlow(Nodes.Count - 1)

        'add to the list of nodes that are restrained in the stage level
        For i = 0 To FemStages(currentStage).imposeHnodesFlow.Count - 1
            flowNode(FemStages(currentStage).imposeHnodesFlow(i).NodeId - 1) = 1
        Next

        'add seepage nodes in the stage level
        For i = 0 To FemStages(currentStage).SeepageNodes.Count - 1
            ' A seepage node on or above the water table, as judged by watertable.below, stays
            ' free in this pass.
            If watertable.below(Nodes(FemStages(currentStage).SeepageNodes(i) - 1).x, Nodes(FemStages(currentStage).SeepageNodes(i) - 1).y) Then
                flowNode(FemStages(currentStage).SeepageNodes(i) - 1) = 1
            End If
        Next

        For i = 0 To ImpSeepageNodes.Count - 1
            flowNode(ImpSeepageNodes(i) - 1) = 1
        Next

        'add to the list of nodes that are set to inactive in the stage level
        For i = 0 To FemStages(currentStage).DeactivateNodesFlow.Count - 1
            flowNode(FemStages(currentStage).DeactivateNodesFlow(i) - 1) = 2
        Next

        For i = 0 To FemStages(currentStage).equalDofsFlow.Count - 1
            flowNode(FemStages(currentStage).equalDofsFlow(i).SlaveNodeId - 1) = 2
        Next

        CountFlowNodes(flowNode)

        For i = 0 To Nodes.Count - 1
            If flowNode(i) = 0 Then
                MappingSchemeFlow(i) = NFreeFound
                MappingSchemeInvFlow(NFreeFound) = i
                NFreeFound += 1
            ElseIf flowNode(i) = 1 Then
                MappingSchemeFlow(i) = NconstFound + Npwfree
                MappingSchemeInvFlow(NconstFound + Npwfree) = i
                NconstFound += 1
            Else
                MappingSchemeFlow(i) = NinactiveFound + Npwfree + NpwConstrained
                MappingSchemeInvFlow(NinactiveFound + Npwfree + NpwConstrained) = i
                NinactiveFound += 1
            End If
        Next

        'slaving map
        'the number = -1 corresponds to the master Node DOFs
        'the other numbers refer to the slave DOFs and indicate to which node in the pair they correspond to
        ReDim SlavingMapFlow(Nodes.Count - 1)
        For i = 0 To Nodes.Count - 1
            SlavingMapFlow(i) = -1
        Next

        For i = 0 To FemStages(currentStage).equalDofsFlow.Count - 1
            If SlavingMapFlow(FemStages(currentStage).equalDofsFlow(i).MasterNodeId - 1) = -1 Then
                SlavingMapFlow(FemStages(currentStage).equalDofsFlow(i).SlaveNodeId - 1) = FemStages(currentStage).equalDofsFlow(i).MasterNodeId - 1
            Else
                SlavingMapFlow(FemStages(currentStage).equalDofsFlow(i).SlaveNodeId - 1) = SlavingMapFlow(FemStages(currentStage).equalDofsFlow(i).MasterNodeId - 1)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Consolidation numbering with free, imposed and inactive blocks but no slaving. Counts come
    ''' from list lengths rather than final markings, so the layout is a permutation only when no
    ''' node appears twice within or across imposeDPnodesCons and DeactivateNodesCons.
    ''' </summary>
    Public Sub ReNumberingConsolidation()
        Dim flowNode() As Integer
        Dim NFreeFound As Integer
        Dim NconstFound As Integer
        Dim NinactiveFound As Integer
        NconsolConstrained = FemStages(currentStage).imposeDPnodesCons.Count
        NconsolInactive = FemStages(currentStage).DeactivateNodesCons.Count
        Nconsolfree = Nodes.Count - NconsolConstrained - NconsolInactive

        ReDim flowNode(Nodes.Count - 1)
        ReDim MappingSchemeConsol(Nodes.Count - 1)
        ReDim MappingSchemeInvConsol(Nodes.Count - 1)

        'add to the list of nodes that are restrained in the stage level
        For i = 0 To FemStages(currentStage).imposeDPnodesCons.Count - 1
            flowNode(FemStages(currentStage).imposeDPnodesCons(i).NodeId - 1) = 1
        Next

        'add to the list of nodes that are set to inactive in the stage level
        For i = 0 To FemStages(currentStage).DeactivateNodesCons.Count - 1
            flowNode(FemStages(currentStage).DeactivateNodesCons(i) - 1) = 2
        Next

        For i = 0 To Nodes.Count - 1
            If flowNode(i) = 0 Then
                MappingSchemeConsol(i) = NFreeFound
                MappingSchemeInvConsol(NFreeFound) = i
                NFreeFound += 1
            ElseIf flowNode(i) = 1 Then
                MappingSchemeConsol(i) = NconstFound + Nconsolfree
                MappingSchemeInvConsol(NconstFound + Nconsolfree) = i
                NconstFound += 1
            Else
                MappingSchemeConsol(i) = NinactiveFound + Nconsolfree + NconsolConstrained
                MappingSchemeInvConsol(NinactiveFound + Nconsolfree + NconsolConstrained) = i
                NinactiveFound += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Same layout as ReNumbering, but the inactive count starts at zero and RestrainedNodes is
    ''' ignored, so only stage-level restraints, deactivations, imposed displacements and slaves
    ''' leave the solve; it sets NfreeDofs itself at the end.
    ''' </summary>
    Public Sub ReNumberingDyn()
        Dim Restrained() As Boolean
        Dim NFreeFound As Integer
        Dim NconstFound As Integer
        ReDim Restrained(NDofs - 1)
        ReDim MappingScheme(NDofs - 1)
        ReDim MappingSchemeInv(NDofs - 1)
        NinactiveDofs = 0


        'add to the list of nodes that are restrained in the stage level
        For i = 0 To FemStages(currentStage).restrainNodes.Count - 1
            For j = 0 To Nodes(FemStages(currentStage).restrainNodes(i).NodeId - 1).numDof - 1
                If FemStages(currentStage).restrainNodes(i).Restrains(j) Then
                    If Not Restrained(Nodes(FemStages(currentStage).restrainNodes(i).NodeId - 1).initialDof - 1 + j) Then
                        NinactiveDofs += 1
                    End If
                    Restrained(Nodes(FemStages(currentStage).restrainNodes(i).NodeId - 1).initialDof - 1 + j) = True
                End If
            Next
        Next


        For i = 0 To FemStages(currentStage).DeactivateNodes.Count - 1
            For j = 0 To Nodes(FemStages(currentStage).DeactivateNodes(i) - 1).numDof - 1
                If Not Restrained(Nodes(FemStages(currentStage).DeactivateNodes(i) - 1).initialDof - 1 + j) Then
                    NinactiveDofs += 1
                End If
                Restrained(Nodes(FemStages(currentStage).DeactivateNodes(i) - 1).initialDof - 1 + j) = True
            Next
        Next


        For i = 0 To FemStages(currentStage).imposedDisplacements.Count - 1
            Dim r As Integer = FemStages(currentStage).imposedDisplacements(i).ndof - 1
            If Not Restrained(Nodes(FemStages(currentStage).imposedDisplacements(i).nodeid - 1).initialDof - 1 + r) Then
                NinactiveDofs += 1
            End If
            Restrained(Nodes(FemStages(currentStage).imposedDisplacements(i).nodeid - 1).initialDof - 1 + r) = True
        Next

        For i = 0 To FemStages(currentStage).equalDofs.Count - 1
            For j = 0 To FemStages(currentStage).equalDofs(i).NumberOfDOFs - 1
                If Not Restrained(Nodes(FemStages(currentStage).equalDofs(i).SlaveNodeId - 1).initialDof - 1 + j) Then
                    NinactiveDofs += 1
                End If
                Restrained(Nodes(FemStages(currentStage).equalDofs(i).SlaveNodeId - 1).initialDof - 1 + j) = True
            Next
        Next

        For i = 0 To NDofs - 1

            If Not Restrained(i) Then
                MappingScheme(i) = NFreeFound
                MappingSchemeInv(NFreeFound) = i
                NFreeFound += 1
            Else
                MappingScheme(i) = NconstFound + NDofs - NinactiveDofs
                MappingSchemeInv(NconstFound + NDofs - NinactiveDofs) = i
                NconstFound += 1
            End If

        Next


        'slaving map
        'the number = -1 corresponds to the master Node DOFs
        'the other numbers refer to the slave DOFs and indicate to which node in the pair they correspond to
        ReDim SlavingMap(NDofs - 1)
        For i = 0 To NDofs - 1
            SlavingMap(i) = -1
        Next

        For i = 0 To FemStages(currentStage).equalDofs.Count - 1
            For j = 0 To FemStages(currentStage).equalDofs(i).NumberOfDOFs - 1
                If SlavingMap(Nodes(FemStages(currentStage).equalDofs(i).MasterNodeId - 1).initialDof - 1 + j) = -1 Then
                    SlavingMap(Nodes(FemStages(currentStage).equalDofs(i).SlaveNodeId - 1).initialDof - 1 + j) = Nodes(FemStages(currentStage).equalDofs(i).MasterNodeId - 1).initialDof - 1 + j
                Else
                    SlavingMap(Nodes(FemStages(currentStage).equalDofs(i).SlaveNodeId - 1).initialDof - 1 + j) = SlavingMap(Nodes(FemStages(currentStage).equalDofs(i).MasterNodeId - 1).initialDof - 1 + j)
                End If
            Next
        Next
        NfreeDofs = NDofs - NinactiveDofs
    End Sub

    ''' <summary>
    ''' Maps a renumbered position back to the original DOF index through MappingSchemeInv; no
    ''' return type is declared, so the result is returned as Object.
    ''' </summary>
    Public Function getInitialNumberingDOF(renumberedDOFid As Integer)
        Dim k As Integer
        k = MappingSchemeInv(renumberedDOFid)
        Return k
    End Function

    Public Function getInitialNumberingDOFflow(renumberedDOFid As Integer)
        Dim k As Integer
        k = MappingSchemeInvFlow(renumberedDOFid)
        Return k
    End Function

    Public Function getInitialNumberingDOFConsol(renumberedDOFid As Integer)
        Dim k As Integer
        k = MappingSchemeInvConsol(renumberedDOFid)
        Return k
    End Function

    ''' <summary>
    ''' Flow has one value per node, so the original index is itself the 0-based node index; the
    ''' loop walks to it and reports the 1-based node and its coordinates, or 0 when the index is
    ''' past the last node.
    ''' </summary>
    Public Function RenumberedDOFtoNodeDOFflow(renumberedDOFid As Integer)
        Dim nodeDOF As Integer = getInitialNumberingDOFflow(renumberedDOFid)
        Dim NDOFfound As Integer = 0
        For i = 0 To Nodes.Count - 1

            If NDOFfound = nodeDOF Then
                Return "node " & i + 1 & " location {" & Nodes(i).x & " , " & Nodes(i).y & "}"
            End If
            NDOFfound += 1

        Next
        Return 0

    End Function

    ''' <summary>
    ''' Same one-value-per-node walk as the flow version, reporting only the 1-based node number.
    ''' </summary>
    Public Function RenumberedDOFtoNodeDOFConsol(renumberedDOFid As Integer)
        Dim nodeDOF As Integer = getInitialNumberingDOFConsol(renumberedDOFid)
        Dim NDOFfound As Integer = 0
        For i = 0 To Nodes.Count - 1

            If NDOFfound = nodeDOF Then
                Return "node " & i + 1
            End If
            NDOFfound += 1

        Next
        Return 0

    End Function

    ''' <summary>
    ''' Walks nodes and their DOFs in list order while counting, which assumes original DOFs are
    ''' numbered consecutively in that order. Example: with two DOFs per node, original index 5 is
    ''' node 3, direction 2.
    ''' </summary>
    Public Function RenumberedDOFtoNodeDOF(renumberedDOFid As Integer)
        Dim nodeDOF As Integer = getInitialNumberingDOF(renumberedDOFid)
        Dim NDOFfound As Integer = 0
        For i = 0 To Nodes.Count - 1
            For j = 0 To Nodes(i).numDof - 1
                If NDOFfound = nodeDOF Then
                    Return "node " & i + 1 & "direction" & j + 1 & " location {" & Nodes(i).x & " , " & Nodes(i).y & "}"
                End If
                NDOFfound += 1
            Next
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Same walk, returning {node, direction} with both 1-based, or 0 when nothing matches.
    ''' </summary>
    Public Function RenumberedDOFtoNodeDOFlist(renumberedDOFid As Integer)
        Dim nodeDOF As Integer = getInitialNumberingDOF(renumberedDOFid)
        Dim NDOFfound As Integer = 0
        For i = 0 To Nodes.Count - 1
            For j = 0 To Nodes(i).numDof - 1
                If NDOFfound = nodeDOF Then
                    Return {i + 1, j + 1}
                End If
                NDOFfound += 1
            Next
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Same walk, returning only the 1-based node number.
    ''' </summary>
    Public Function RenumberedDOFtoNode(renumberedDOFid As Integer)
        Dim nodeDOF As Integer = getInitialNumberingDOF(renumberedDOFid)
        Dim NDOFfound As Integer = 0
        For i = 0 To Nodes.Count - 1
            For j = 0 To Nodes(i).numDof - 1
                If NDOFfound = nodeDOF Then
                    Return i + 1
                End If
                NDOFfound += 1
            Next
        Next

        Return 0

    End Function


    ''' <summary>
    ''' Runs the stages in order and returns the index of the stage after which performCoupledRun is
    ''' True, or -1 when every stage went through. ReNumbering reads FemStages(currentStage), so
    ''' preprocessing reflects whatever stage StageUpdate leaves selected.
    ''' </summary>
    Function RunMultistageAnalysis() As Integer

        Dim performCoupledRun As Boolean = False
        For i = 0 To FemStages.Count - 1
            StageUpdate(i)

            Me.preprocessingSubroutines()

            ' Flow-only mode bypasses both the restart path and the analysis-type dispatch.
            If runonlyflow Then
                run_onlyFlow_analysis(i, performCoupledRun)
            Else

                'when performing restart the analysis is rerun until the desired stage.
                'It achieves it by reading the spiecied file and then running the analysis until the desired stage - 1
                If runfromstage And i <= Me.LastStage Then
                    ' Stages up to LastStage are not solved; the saved state is loaded once, when
                    ' the loop reaches LastStage itself.
                    If i = Me.LastStage Then
                        Me.LoadFromStage(i)
                    End If
                    'Therefore it runs without solving and only updates the parsing factors.
                    For v = 0 To Elements.Count - 1
                        ' Only active elements advance their stage state, which keeps them in step
                        ' with the stages passed over.
                        If Elements(v).isElementOn Then
                            Elements(v).updateParseStage()
                        End If
                    Next


                Else
                    ' Type 4, and any type not listed, does no work for the stage, though the
                    ' stage counter still advances.
                    Select Case FemStages(i).AnalysisType
                        Case 0 'run the default elastoplastic program
               
                            Me.run_plastic_analysis(i, performCoupledRun)

                        Case 1 'run consolidation analysis
                            Me.run_consolidation_analysis(i, performCoupledRun, FemStages(i).dt_cons, FemStages(i).nsteps_cons)
                        Case 2 'nonlinear dynamic analysis
                            Me.run_dynamic_analysis(i, performCoupledRun, FemStages(i).dt_dyn, FemStages(i).nsteps_dyn)
                        Case 3 'strength reduction analysis
                            Me.run_StrengthReduction_analysis(i, performCoupledRun)
                        Case 4 'Surcharge load
           
                    End Select

                End If
            End If

            ' Stops at the first stage that asks for a coupled run; that stage is not added to
            ' analysiscurrentstage.
            If performCoupledRun Then
                Return i
            Else
                analysiscurrentstage += 1
            End If

        Next
        Return -1
    End Function


End Class
