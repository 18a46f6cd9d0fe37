' Runs one analysis stage of a finite element model: it reconfigures elements and solver settings
' from the stage definition, solves the flow, static, consolidation, dynamic or strength-reduction
' problem, and writes the stage outputs. StageUpdate must run before any run_* routine, because it
' sets currentStage and the element flags that the load assembly and the solvers read. Each run_*
' routine first settles pore pressures according to FlowAnalysisType, then calls
' SolveStaticProblem, which builds the load vector with calculateLoadVectorStatic and hands it to
' stageSolver. stageSolver applies that load in adaptive substeps and retries with other iteration
' schemes or smaller steps when an increment fails.
Option Explicit On
Imports MathNet.Numerics.LinearAlgebra
Imports MathNet.Numerics.LinearAlgebra.Double
Imports System.IO
Imports System.Runtime.InteropServices.Marshal
Imports FEMengine.HelpFunctions
Imports System.ComponentModel
Imports System.Runtime.InteropServices


Partial Public Class FemSolver


#Region "Model variables"

#End Region

#Region "assembly Information"


#End Region

    ''' <summary>
    ''' Restores each element's stress-strain state from the stage's text file through one shared
    ''' reader, so the elements consume the file in list order and the file must hold their states
    ''' in that same order.
    ''' </summary>
    Sub LoadFromStage(ByRef istage As Integer)
        Using sr As New StreamReader(outputUrl & Convert.ToString("/OUTstressStrainState" & istage & ".txt"))
            Dim i As Integer
            For i = 0 To elements.Count - 1
                elements(i).overwriteStressStrainState(sr)
            Next
        End Using
    End Sub


    ' -------------   SINGLE PHASE ANALYSIS RUTINES -------------
    Sub run_onlyFlow_analysis(ByRef i As Integer, ByRef FailedToConverge As Boolean)
        ' Type 1 renumbers the flow unknowns and then runs the steady confined solve; type 2 runs
        ' the unconfined solve; any other value skips the flow solve. FailedToConverge is left
        ' untouched here.
        If FemStages(i).FlowAnalysisType = 1 Then
            ReNumberingFlow()
            SolveSteadyFlowProblem()
        ElseIf FemStages(i).FlowAnalysisType = 2 Then
            SolveUnconfinedSteadyFlowProblem()
        End If

        ' OUTPUTS
        Dim u(NDofs - 1) As Double
        ' No mechanical problem is solved in this routine, so the displacement output receives a
        ' zero array with one entry per degree of freedom.
        OutPutDisp(u, currentStage)
        outPutStress(i)
        outputReactions(i)
        outPutYielding(i)
        outPutState(i)
        outPutLodeAngle(i)
        outPutFailureRatio(i)
    End Sub

    ''' <summary>
    ''' Unlike the flow-only routine, type 3 takes pore pressures imposed directly on the soil
    ''' elements instead of solving a flow problem, and a static equilibrium solve follows.
    ''' </summary>
    Sub run_plastic_analysis(ByRef i As Integer, ByRef FailedToConverge As Boolean)
        If FemStages(i).FlowAnalysisType = 1 Then
            ReNumberingFlow()
            SolveSteadyFlowProblem()
        ElseIf FemStages(i).FlowAnalysisType = 2 Then
            SolveUnconfinedSteadyFlowProblem()
        ElseIf FemStages(i).FlowAnalysisType = 3 Then
            ImposedPressureToSoilElements(i)
        End If
        ' SolveStaticProblem takes its load pattern id ByRef, so a local variable set to zero is
        ' passed rather than a literal.
        Dim a = 0
        SolveStaticProblem(a, FailedToConverge)

        ' outputs
        outPutStress(i)
        outPutStressStrainState(i)
        outputReactions(i)
        outPutYielding(i)
        outPutState(i)
        outPutLodeAngle(i)
        outPutFailureRatio(i)
    End Sub

    ''' <summary>
    ''' Same flow handling as the plastic routine, followed by a static solve that sets up the
    ''' initial state for the time-stepped consolidation solve.
    ''' </summary>
    Sub run_consolidation_analysis(ByRef i As Integer, ByRef FailedToConverge As Boolean, dt As Double, nsteps As Integer)
        ' ISOTHERMAL CCONSOLIDATION PROBLEM
        ' FIRST RUN FLOW PROBLEM (either steady or unconfined)
        If FemStages(i).FlowAnalysisType = 1 Then
            ReNumberingFlow()
            SolveSteadyFlowProblem()
        ElseIf FemStages(i).FlowAnalysisType = 2 Then
            SolveUnconfinedSteadyFlowProblem()
        ElseIf FemStages(i).FlowAnalysisType = 3 Then
            ImposedPressureToSoilElements(i)
        End If

        Dim a = 0
        SolveStaticProblem(a, FailedToConverge)
        ' Consolidation starts from the static equilibrium, so it runs only if that solve
        ' converged; the outputs below are written either way.
        If FailedToConverge = False Then
            ' THEN RUN CONSOLIDATION PROBLEM

            ReNumberingConsolidation()
            ' The id is reset because the static solve may have changed it through its ByRef
            ' parameter.
            a = 0
            SolveConsolidationProblem(a, FailedToConverge, dt, nsteps)
        End If

        outPutStress(i)
        outPutStressStrainState(i)
        outputReactions(i)
        outPutYielding(i)
        outPutState(i)
        outPutLodeAngle(i)
        outPutFailureRatio(i)
    End Sub

    ''' <summary>
    ''' After the static solve, elements marked for dynamics only are switched on and the unknowns
    ''' are renumbered before time integration. FemStages(i).UseSingleFactorization_dyn is passed
    ''' through to the dynamic solver.
    ''' </summary>
    Sub run_dynamic_analysis(ByRef i As Integer, ByRef FailedToConverge As Boolean, dt As Double, nsteps As Integer)

        If FemStages(i).FlowAnalysisType = 1 Then
            ReNumberingFlow()
            SolveSteadyFlowProblem()
        ElseIf FemStages(i).FlowAnalysisType = 2 Then
            SolveUnconfinedSteadyFlowProblem()
        ElseIf FemStages(i).FlowAnalysisType = 3 Then
            ImposedPressureToSoilElements(i)
        End If

        Dim a = 0
        SolveStaticProblem(a, FailedToConverge)
        ' The dynamic run is skipped when the static solve fails, but the outputs are still
        ' written from whatever state the model has reached.
        If FailedToConverge = False Then
            ' then solve dynamic loading
            activateOnlyDynamicEles(i)
            ReNumberingDyn()
            a = 0
            SolveDynamicProblem(a, FailedToConverge, dt, nsteps, FemStages(i).UseSingleFactorization_dyn)
        End If
        outPutStress(i)
        outPutStressStrainState(i)
        outputReactions(i)
        outPutYielding(i)
        outPutState(i)
        outPutLodeAngle(i)
        outPutFailureRatio(i)
    End Sub

    ''' <summary>
    ''' Runs the flow and static solves first, so that strength reduction starts from the
    ''' equilibrium state of the stage.
    ''' </summary>
    Sub run_StrengthReduction_analysis(ByRef i As Integer, ByRef FailedToConverge As Boolean)
        ' first solve flow stage
        If FemStages(i).FlowAnalysisType = 1 Then
            ReNumberingFlow()
            SolveSteadyFlowProblem()
        ElseIf FemStages(i).FlowAnalysisType = 2 Then
            SolveUnconfinedSteadyFlowProblem()
        ElseIf FemStages(i).FlowAnalysisType = 3 Then
            ImposedPressureToSoilElements(i)
        End If

        Dim a = 0
        SolveStaticProblem(a, FailedToConverge)
        If FailedToConverge = False Then
            ' solve strength reduction

            a = 0
            SolveStrengthReductionProblem(a, FailedToConverge)
        End If
        outPutStress(i)
        outPutStressStrainState(i)
        outputReactions(i)
        outPutYielding(i)
        outPutState(i)
        outPutLodeAngle(i)
        outPutFailureRatio(i)
    End Sub


    ''' <summary>
    ''' PrestressedEles holds 1-based element ids and PrestressedValues holds the forces in matching
    ''' positions, so entry j of each list belongs to the same element. Elements that are currently
    ''' switched off get no prestress.
    ''' </summary>
    Sub PrestressValuesUpdate(ByVal stageId As Integer)
        Dim j As Integer
        For j = 0 To FemStages(stageId).PrestressedEles.Count - 1
            If elements(FemStages(stageId).PrestressedEles(j) - 1).isElementOn = True Then


                elements(FemStages(stageId).PrestressedEles(j) - 1).changeInstalationStage(True)
                elements(FemStages(stageId).PrestressedEles(j) - 1).changeprestressedForce(FemStages(stageId).PrestressedValues(j))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds each element's stage-dependent flags and loads from the stage definition. Each step
    ''' first resets to a default and then applies the stage's lists, so nothing set by an earlier
    ''' stage carries over unless this stage sets it again. All element ids in the stage lists are
    ''' 1-based.
    ''' </summary>
    Sub elementUpdate(ByVal stageId As Integer)
        Dim i, j, k As Integer
        ' all elements must be ON !!!

        For i = 0 To elements.Count - 1
            elements(i).isElementOn = True
            elements(i).partialdeactivation = False
            elements(i).hasContraction = False
            elements(i).hasImposeStressState = False
            elements(i).partialdeactivationPer = 0
            ' Elements used only by the dynamic analysis stay off during the static and flow parts
            ' of a stage; run_dynamic_analysis turns them on later.
            If elements(i).OnlyDynamic Then
                elements(i).isElementOn = False
            End If
        Next

        For i = 0 To elements.Count - 1
            If elements(i).hasFlow Then
                elements(i).isElementOnFlow = True
            End If
        Next


        ' then removing external distributed and body forces and pressures
        For i = 0 To elements.Count - 1
            ' Distributed loads and body forces from the previous stage are cleared here, so that
            ' only the loads listed for this stage are assembled into the load vector.
            If (elements(i).hasDistributedLoad = True) Then
                elements(i).clearDistributedLoad()
            End If
        Next

        For i = 0 To elements.Count - 1
            If (elements(i).hasBodyForce = True) Then
                elements(i).clearBodyForcesandTractions()
            End If
        Next


        ' elements deactivation
        For j = 0 To FemStages(stageId).DeactivateElements.Count - 1
            elements(FemStages(stageId).DeactivateElements.Item(j) - 1).isElementOn = False
        Next

        For j = 0 To FemStages(stageId).PartialDeactivateElements.Count - 1
            elements(FemStages(stageId).PartialDeactivateElements(j).eleid - 1).partialdeactivation = True
            elements(FemStages(stageId).PartialDeactivateElements(j).eleid - 1).partialdeactivationPer = FemStages(stageId).PartialDeactivateElements(j).deactivationper
        Next

        For j = 0 To FemStages(stageId).contractions.Count - 1
            elements(FemStages(stageId).contractions(j).eleId - 1).hasContraction = True
            elements(FemStages(stageId).contractions(j).eleId - 1).editContraction(FemStages(stageId).contractions(j).TargetDisp)
        Next
        For j = 0 To FemStages(stageId).ImposedStressStates.Count - 1
            elements(FemStages(stageId).ImposedStressStates(j).eleid - 1).hasImposeStressState = True
            elements(FemStages(stageId).ImposedStressStates(j).eleid - 1).editImposedStress(FemStages(stageId).ImposedStressStates(j))
        Next
        For j = 0 To FemStages(stageId).ImposedStressStates3D.Count - 1
            elements(FemStages(stageId).ImposedStressStates3D(j).eleid - 1).hasImposeStressState = True
            elements(FemStages(stageId).ImposedStressStates3D(j).eleid - 1).editImposedStress3D(FemStages(stageId).ImposedStressStates3D(j))
        Next

        ' elements Deactivation for flow analysis
        For j = 0 To FemStages(stageId).DeactivateElementsFlow.Count - 1
            If elements(FemStages(stageId).DeactivateElementsFlow(j) - 1).hasFlow = True Then
                elements(FemStages(stageId).DeactivateElementsFlow(j) - 1).isElementOnFlow = False
            End If
        Next

        ' tractions
        For j = 0 To FemStages(stageId).ElementTractionForces.Count - 1
            elements(FemStages(stageId).ElementTractionForces(j).elementId - 1).editTraction(FemStages(stageId).ElementTractionForces(j))
        Next

        ' distributed loads
        For j = 0 To FemStages(stageId).trapezoidLoads.Count - 1
            elements(FemStages(stageId).trapezoidLoads(j).elementId - 1).addexternalDistributedLoad(FemStages(stageId).trapezoidLoads(j).Qx1, FemStages(stageId).trapezoidLoads(j).qx2)
        Next

        ' undrained Stage
        For j = 0 To FemStages(stageId).undrainedStatus.Count - 1
            For k = 0 To elements.Count - 1
                If elements(k).hasShapeFunctions = True Then
                    If elements(k).IsSoilElement = True Then
                        If elements(k).getMATid = FemStages(stageId).undrainedStatus(j) Then
                            elements(k).undrained = True
                        End If
                    End If
                End If
            Next
        Next

        ' strength change
        For j = 0 To FemStages(stageId).ChangedStrength.Count - 1
            Dim c = FemStages(stageId).ChangedStrength(j).c
            ' The stage gives friction and dilatancy angles in degrees, and they are converted to
            ' radians here; for example 30 degrees gives 30 × 2π / 360 ≈ 0.5236 rad.
            Dim phi = FemStages(stageId).ChangedStrength(j).phi * (2 * System.Math.PI) / 360
            Dim psi = FemStages(stageId).ChangedStrength(j).psi * (2 * System.Math.PI) / 360
            For k = 0 To elements.Count - 1
                If elements(k).hasShapeFunctions = True Then
                    If elements(k).IsSoilElement = True Then
                        If elements(k).getMATid = FemStages(stageId).ChangedStrength(j).MatId Then
                            ' ModifyStrength is called once for each index from 0 to 2 with the
                            ' same c, phi and psi values.
                            For i = 0 To 2
                                elements(k).ModifyStrength(i, c, phi, psi)
                            Next
                        End If
                    End If
                End If
            Next
        Next
        ' Strength changes for single elements come after the changes by material, so an element
        ' listed in both ends up with its own values.
        For j = 0 To FemStages(stageId).ChangedStrengthElement.Count - 1
            Dim c = FemStages(stageId).ChangedStrengthElement(j).c
            Dim phi = FemStages(stageId).ChangedStrengthElement(j).phi * (2 * System.Math.PI) / 360
            Dim psi = FemStages(stageId).ChangedStrengthElement(j).psi * (2 * System.Math.PI) / 360
            For i = 0 To 2
                elements(FemStages(stageId).ChangedStrengthElement(j).Eleid - 1).ModifyStrengthOnlyVals(i, c, phi, psi)
            Next
        Next

        ' change Stiffness
        For j = 0 To FemStages(stageId).changeStiffness.Count - 1
            elements(FemStages(stageId).changeStiffness(j).eleid - 1).changeStiffness(FemStages(stageId).changeStiffness(j).stiffnessValue)
        Next

        ' Change element material
        For j = 0 To FemStages(stageId).ChangeElementMaterial.Count - 1
            ' materials is indexed with the 1-based material id minus one, in the same way that
            ' elements are indexed.
            elements(FemStages(stageId).ChangeElementMaterial(j).EleId - 1).changeMaterialLaw(materials(FemStages(stageId).ChangeElementMaterial(j).MatId - 1))
        Next

        ' Body forces
        For j = 0 To FemStages(stageId).BodyForceEx.Count - 1
            elements(FemStages(stageId).BodyForceEx(j).elementId - 1).hasBodyForce = True
            elements(FemStages(stageId).BodyForceEx(j).elementId - 1).editExternalBodyForces(FemStages(stageId).BodyForceEx(j).bodyforceX, FemStages(stageId).BodyForceEx(j).bodyforceZ)
        Next

        ' Body forces 3d
        For j = 0 To FemStages(stageId).BodyForceEx3D.Count - 1
            elements(FemStages(stageId).BodyForceEx3D(j).elementId - 1).hasBodyForce = True
            elements(FemStages(stageId).BodyForceEx3D(j).elementId - 1).editExternalBodyForces3D(FemStages(stageId).BodyForceEx3D(j).bodyforceX, FemStages(stageId).BodyForceEx3D(j).bodyforceY, FemStages(stageId).BodyForceEx3D(j).bodyforceZ)
        Next

        ' partially intersected body forces
        For j = 0 To FemStages(stageId).BodyForceExIntersect.Count - 1
            ' Elements only partly covered by the loaded region get a flag for partial body force
            ' plus separate triangular and trapezoidal force components, together with r1 to r3,
            ' in the call below.
            elements(FemStages(stageId).BodyForceExIntersect(j).elementId - 1).hasBodyForce = True
            elements(FemStages(stageId).BodyForceExIntersect(j).elementId - 1).changeHasPartialBodyforce(True)
            Dim bodyforceXtriang As Double = FemStages(stageId).BodyForceExIntersect(j).bodyforceXtriang
            Dim bodyforceZtriang As Double = FemStages(stageId).BodyForceExIntersect(j).bodyforceZtriang
            Dim bodyforceXtrap As Double = FemStages(stageId).BodyForceExIntersect(j).bodyforceXtrap
            Dim bodyforceZtrap As Double = FemStages(stageId).BodyForceExIntersect(j).bodyforceZtrap
            Dim r1 As Double = FemStages(stageId).BodyForceExIntersect(j).r1
            Dim r2 As Double = FemStages(stageId).BodyForceExIntersect(j).r2
            Dim r3 As Double = FemStages(stageId).BodyForceExIntersect(j).r3
            elements(FemStages(stageId).BodyForceExIntersect(j).elementId - 1).editExternalBodyForcesintersected(bodyforceXtriang, bodyforceZtriang, bodyforceXtrap, bodyforceZtrap, r1, r2, r3)
        Next
    End Sub

    ''' <summary>
    ''' Copies the stage's tolerances, iteration limits and algorithm choice into the solver fields
    ''' that stageSolver reads. It then updates elements before prestress, because
    ''' PrestressValuesUpdate checks the isElementOn flags that elementUpdate sets.
    ''' </summary>
    Sub StageUpdate(ByVal stageId As Integer)
        currentStage = stageId
        SolverAcceptanceTolerance = FemStages(stageId).StageTolerance
        SubstepingTolerance = FemStages(stageId).substepTolerance
        SubstepingInitialDist = FemStages(stageId).substepDist
        SolverAlgorithm = FemStages(stageId).Algorithm
        combineAlgorithms = FemStages(stageId).combineAlgos
        substepmethod = FemStages(stageId).substepType
        MaxIterations = FemStages(stageId).max_iterations
        Desired_maxIt = (FemStages(stageId).des_max_it)
        Desired_minIt = (FemStages(stageId).des_min_it)
        elementUpdate(stageId)
        PrestressValuesUpdate(stageId)
    End Sub

    Sub SolveStaticProblem(ByRef loadpatternid As Integer, ByRef FailedToconverge As Boolean)
        ' Stage 0 is the greenfield stage; any later stage is printed as its index minus one.
        If currentStage = 0 Then
            ConsoleWrite("Stage:  Greenfield Conditions analysis initiation ...")
        Else
            ConsoleWrite("Stage:  " & currentStage - 1 & " analysis initiation ...")
        End If

        ' Prepare the load vector
        Dim u(NfreeDofs - 1) As Double, uNull(NDofs - 1) As Double
        Dim DofIndex As Integer
        ' After this call, DofIndex holds the last point-load index that was mapped;
        ' SolveStaticProblem does not read it.
        calculateLoadVectorStatic(u, DofIndex)
        '  solve displacements for current load
        stageSolver(uNull, u, FailedToconverge, 0.0001)

        'ACCEPTED SOLUTION
        ' update displacements
        OutPutDisp(uNull, currentStage)
    End Sub

    ''' <summary>
    ''' Adds point loads, body forces and distributed loads into loadvector, which is indexed in the
    ''' renumbered equation order. A node's global dof is its 1-based initialDof minus one plus the
    ''' local dof, mapped through MappingScheme. A slaved dof is redirected through SlavingMap to
    ''' its master, so the load lands on the master equation. Loads that map to index NfreeDofs or
    ''' above are constrained dofs and are dropped.
    ''' </summary>
    Sub calculateLoadVectorStatic(ByRef loadvector() As Double, ByRef DofIndex As Integer)
        Dim EleDofIndex As Integer
        For i = 0 To FemStages(currentStage).PointLoads.Count - 1
            For j = 0 To FemStages(currentStage).PointLoads(i).S.Count - 1
                DofIndex = MappingScheme(Nodes(FemStages(currentStage).PointLoads(i).nodeId - 1).initialDof - 1 + j)
                ' MappingSchemeInv turns the equation index back into the original dof. SlavingMap
                ' gives -1 for a dof that is not slaved; otherwise it gives the master dof, which
                ' is then mapped forward again.
                If SlavingMap(MappingSchemeInv(DofIndex)) <> -1 Then
                    DofIndex = MappingScheme(SlavingMap(MappingSchemeInv(DofIndex)))
                End If
                If DofIndex <= NfreeDofs - 1 Then loadvector(DofIndex) = loadvector(DofIndex) + FemStages(currentStage).PointLoads(i).S(j)
            Next
        Next
        ' assemble static from body-surface forces
        For iEl = 0 To elements.Count - 1
            If elements(iEl).isElementOn = True Then
                If elements(iEl).hasBodyForce = True Then
                    ' The element force vector is ordered node by node, so row NumDofs × j + i
                    ' belongs to local dof i of local node j; with NumDofs = 2, node 1 dof 0 is
                    ' row 2.
                    Dim BodyForce As DenseMatrix = elements(iEl).getBodyForce
                    For j = 0 To elements(iEl).NumNodes - 1
                        For i = 0 To elements(iEl).NumDofs - 1
                            EleDofIndex = MappingScheme(Nodes(elements(iEl).nodesId(j) - 1).initialDof - 1 + i)
                            If SlavingMap(MappingSchemeInv(EleDofIndex)) <> -1 Then
                                EleDofIndex = MappingScheme(SlavingMap(MappingSchemeInv(EleDofIndex)))
                            End If
                            If EleDofIndex < NfreeDofs Then
                                loadvector(EleDofIndex) = loadvector(EleDofIndex) + BodyForce(elements(iEl).NumDofs * j + i, 0)
                            End If
                        Next
                    Next
                End If
                If elements(iEl).hasDistributedLoad = True Then
                    Dim distributeLoad As DenseMatrix = elements(iEl).getDistributedLoad
                    For j = 0 To elements(iEl).NumNodes - 1
                        For i = 0 To elements(iEl).NumDofs - 1
                            EleDofIndex = MappingScheme(Nodes(elements(iEl).nodesId(j) - 1).initialDof - 1 + i)
                            If SlavingMap(MappingSchemeInv(EleDofIndex)) <> -1 Then
                                EleDofIndex = MappingScheme(SlavingMap(MappingSchemeInv(EleDofIndex)))
                            End If
                            If EleDofIndex < NfreeDofs Then
                                loadvector(EleDofIndex) = loadvector(EleDofIndex) + distributeLoad(elements(iEl).NumDofs * j + i, 0)
                            End If
                        Next
                    Next
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Applies the stage load in substeps of the load factor lambda, growing from 0 to 1. For each
    ''' substep it solves equilibrium with the chosen iteration scheme, accepts or cuts the step,
    ''' and adds each accepted increment to u. minsubstep is the smallest step allowed before the
    ''' stage is declared failed, and PercentageFail reports how far lambda got before a failure.
    ''' </summary>
    Sub stageSolver(ByRef u() As Double, ByRef loadvector() As Double, ByRef FailedToconverge As Boolean, ByRef minsubstep As Double, Optional ByRef PercentageFail As Double = 0)
        ' for a given loading solve with substepping and equilibrium loop

        Dim NDofs As Integer = Me.NDofs
        Dim du0(NDofs - 1) As Double, du(NDofs - 1) As Double, du_old(NDofs - 1) As Double, u_temp(u.GetUpperBound(0)) As Double, dumax As Double = 100000
        Dim localdisp As New List(Of Double)
        Dim loadfactor As Double = 0, loadfactor_init As Double = SubstepingInitialDist
        Dim rhs0(loadvector.GetUpperBound(0)) As Double, rhs(loadvector.GetUpperBound(0)) As Double, rhs_new(loadvector.GetUpperBound(0)) As Double
        Dim FailedToconverge_first As Boolean = False
        Dim iter As Integer = 0

        ' Prestress starts at factor 0, so that createGlobalF gives rhs0, the state's force vector
        ' at zero increment, before any new load is applied.
        set_prestress_coefficients(0)
        createGlobalF(du0, rhs0)
        ' SUBSTEPING
        Do While loadfactor + loadfactor_init <= 1.0#
            iter = 0
            dumax = 100000
            ' update righ-hand side F
            For i = 0 To loadvector.GetUpperBound(0)
                ' Interpolates the target forces linearly between the starting forces and the
                ' stage load. For example, with rhs0 = 10, load = 30 and lambda = 0.25, the target
                ' is 10 + 0.25 × 20 = 15.
                rhs_new(i) = rhs0(i) + (loadfactor + loadfactor_init) * (loadvector(i) - rhs0(i))
            Next

            ' Prestress forces and imposed stress states are scaled by the same trial lambda as
            ' the external load.
            set_prestress_coefficients(loadfactor + loadfactor_init)
            Apply_imposedStressStates(loadfactor + loadfactor_init)

            Dim NovamiMultiplier As Double = du_error(du_old, rhs_new, rhs)
            Dim etaTangent As Double = Math.Max(NovamiMultiplier, 5.0#)
            ' du0 keeps the previous accepted increment as a predictor. When its error is larger
            ' than the reference value, a line search scales it before iteration. etaTangent is
            ' passed to the solve steps and is never below 5.
            If du_error(du0, rhs_new, rhs) > NovamiMultiplier Then
                linesearch_DU_init(du0, rhs, rhs_new, NovamiMultiplier)
            End If

            ' Imposed displacements are scaled by the current step size loadfactor_init into the
            ' predictor.
            Apply_imposedDisplacement(du0, loadfactor_init)


            ' SolverAlgorithm 0 iterates with the tangent stiffness, 1 with modified Newton, and 2
            ' with the Pardiso-backed Krylov step. When combineAlgorithms is set, a failure clears
            ' the flag and the other scheme or schemes are tried for the same substep.
            If (SolverAlgorithm = 0) Then
                ' solve with tangent stiffness of state
                tangent_solve_step(du0, du, rhs_new, iter, dumax, etaTangent, loadfactor, loadfactor_init, FailedToconverge_first, FailedToconverge)
                If FailedToconverge And combineAlgorithms Then
                    iter = 0
                    ConsoleWrite("Try modified newton algorithm.")
                    FailedToconverge = False
                    Call modified_solve_step(du0, du, rhs_new, iter, dumax, etaTangent, loadfactor, loadfactor_init, FailedToconverge_first, FailedToconverge)
                End If

            ElseIf (SolverAlgorithm = 1) Then
                Call modified_solve_step(du0, du, rhs_new, iter, dumax, etaTangent, loadfactor, loadfactor_init, FailedToconverge_first, FailedToconverge)
                If FailedToconverge And combineAlgorithms Then
                    iter = 0
                    ConsoleWrite("Try newton with linesearch algorithm.")
                    FailedToconverge = False
                    Call tangent_solve_step(du0, du, rhs_new, iter, dumax, etaTangent, loadfactor, loadfactor_init, FailedToconverge_first, FailedToconverge) ' solve a load factor
                End If
            ElseIf (SolverAlgorithm = 2) Then
                Krulov_solve_step_Pardiso(du0, du, rhs_new, iter, dumax, etaTangent, loadfactor, loadfactor_init, FailedToconverge_first, FailedToconverge)
                If FailedToconverge And combineAlgorithms Then
                    iter = 0
                    ConsoleWrite("Try newton with linesearch algorithm.")
                    FailedToconverge = False
                    Call tangent_solve_step(du0, du, rhs_new, iter, dumax, etaTangent, loadfactor, loadfactor_init, FailedToconverge_first, FailedToconverge) ' solve a load factor
                End If
                If FailedToconverge And combineAlgorithms Then
                    iter = 0
                    ConsoleWrite("Try modified newton algorithm.")
                    FailedToconverge = False
                    Call modified_solve_step(du0, du, rhs_new, iter, dumax, etaTangent, loadfactor, loadfactor_init, FailedToconverge_first, FailedToconverge)
                End If
            End If
            'can be concluded earlier by the solver
            If worker.CancellationPending Then
                FailedToconverge = True
                OutPutNonConvergingNodes(loadfactor_init, New List(Of Integer))
                Exit Do
            End If

            If FailedToconverge = False Then
                ' Rounding to 7 decimals keeps repeated additions such as 0.1 + 0.1 + ... from
                ' missing 1.0 by floating-point drift. du keeps the accepted increment as the base
                ' for a reduced predictor if a later step fails.
                loadfactor = System.Math.Round(loadfactor + loadfactor_init, 7)
                For j = 0 To NDofs - 1
                    u(j) = u(j) + du0(j)
                    du(j) = du0(j)
                Next
                ' proper substeping tolerance selection
                If iter < Desired_minIt And loadfactor_init * 2 <= substep_Max_Threshold Then
                    loadfactor_init = loadfactor_init * 2.0#
                ElseIf iter > Desired_maxIt Then
                    loadfactor_init = loadfactor_init / 2.0#
                End If
                ' Clips the last step so that lambda lands exactly on 1. For example, lambda = 0.9
                ' with a step of 0.2 would reach 1.1, so the step becomes 0.1. Once lambda equals
                ' 1, the loop condition ends the loop.
                If System.Math.Round(loadfactor + loadfactor_init, 6) > 1.0# And loadfactor < 1.0# Then
                    loadfactor_init = 1.0# - loadfactor
                End If
            Else
                ' A failed step is retried at a quarter of its size, with the predictor set to a
                ' quarter of the last accepted increment. For example, with minsubstep = 0.0001, a
                ' step of 0.1 shrinks to 0.025, 0.00625, 0.0015625 and so on. Once a failing step
                ' is no longer above minsubstep, the non-converging nodes are reported and the
                ' loop ends with the flag still set.
                If loadfactor_init > minsubstep Then
                    ConsoleWrite("Try decrease of substep.")
                    loadfactor_init = loadfactor_init / 4.0#
                    For j = 0 To du0.Count - 1
                        du0(j) = du(j) / 4.0#
                    Next
                    FailedToconverge = False
                Else
                    OutPutNonConvergingNodes(loadfactor_init, New List(Of Integer))
                    Exit Do
                End If
            End If
        Loop

        ' On failure, PercentageFail receives the last accepted lambda, which is the fraction of
        ' the stage load that reached equilibrium.
        If FailedToconverge = True Then
            PercentageFail = loadfactor
        End If
        ' Runs after the loop whether or not the stage converged, applying the
        ' imposed-displacement finalisation to the accumulated displacements.
        finalizeEQDOF_imposedDisplacement(u)
    End Sub

End Class
