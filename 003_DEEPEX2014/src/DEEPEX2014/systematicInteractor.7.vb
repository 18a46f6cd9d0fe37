' Writes the per-stage input text for the finite element solver: recordStages opens stages.txt in
' the given folder, writes a start stage for greenfield conditions, and then writes one block per
' construction stage. The recordflowstage methods write the flow boundary commands for one stage.
' They read the shared Nodes, walls, tunnels, StageWaterTable and StageSurfaces collections and
' combine them with the structuralNodes flags. NodesWithNoelements checks a node against the
' current top surface, so it depends on what is active when it is called. Activation flags set on
' walls, supports and soil zones persist between stages.
Imports System.IO
Imports Clipper2Lib


Namespace DEEPEX2014
Partial Friend Class systematicInteractor

    'global variables do NOT reset to zero for each model

    Public Sub recordflowstageHydrostatic(ByVal dir, ByVal stg, ByVal outputfile, ByVal structuralNodes)
        ' Steady flow with a hydrostatic field: every soil node at or above the water table gets
        ' its own elevation as head, meaning zero pressure, and every node below gets the
        ' water-table elevation as head.
        outputfile.WriteLine("SteadyStateFlow")
        For i = 0 To Nodes.Count - 1
            ' Nodes with three degrees of freedom, and nodes the caller flags as structural, carry
            ' no pore pressure and are removed from the flow problem.
            If Nodes(i).ndofs = 3 Or structuralNodes(i) Then
                outputfile.WriteLine("NodeDeactivate " & Nodes(i).id)
            Else
                Dim elementoutsidewall As Boolean = False
                For j = 0 To walls.Count - 1
                    ' A node counted as in any wall gets no head from this loop; wall contact
                    ' nodes get their heads in the loop over walls below.
                    If walls(j).InWall(Nodes(i).x, Nodes(i).y) Then
                        elementoutsidewall = True
                    End If

                Next
                If Not elementoutsidewall Then
                    If StageWaterTable(stg).isaboveOrOnSurface(Nodes(i).x, Nodes(i).y, 0) Then
                        outputfile.WriteLine("ImposedHead " & Nodes(i).id & " " & Nodes(i).y)
                    Else
                        outputfile.WriteLine("ImposedHead " & Nodes(i).id & " " & StageWaterTable(stg).getY(Nodes(i).x, 0))
                    End If

                End If
            End If
        Next

        ' Left contacts are tested against side 0 of the water table and right contacts against
        ' side 1, so each face of a wall can carry a different water level.
        For i = 0 To walls.Count - 1
            For j = 0 To walls(i).ContactLeft.Count - 1
                If StageWaterTable(stg).isaboveOrOnSurface(walls(i).ContactLeft(j).x, walls(i).ContactLeft(j).y, 0) Then
                    outputfile.WriteLine("ImposedHead " & walls(i).ContactLeft(j).id & " " & walls(i).ContactLeft(j).y)
                Else
                    outputfile.WriteLine("ImposedHead " & walls(i).ContactLeft(j).id & " " & StageWaterTable(stg).getY(walls(i).ContactLeft(j).x, 0))
                End If
            Next
            For j = 0 To walls(i).ContactRight.Count - 1
                If StageWaterTable(stg).isaboveOrOnSurface(walls(i).ContactRight(j).x, walls(i).ContactRight(j).y, 1) Then
                    outputfile.WriteLine("ImposedHead " & walls(i).ContactRight(j).id & " " & walls(i).ContactRight(j).y)
                Else
                    outputfile.WriteLine("ImposedHead " & walls(i).ContactRight(j).id & " " & StageWaterTable(stg).getY(walls(i).ContactRight(j).x, 1))
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Confined steady flow fixes heads only on selected boundaries instead of on every node, and
    ''' it also adds the tunnels' flow boundaries.
    ''' </summary>
    Public Sub recordflowstageSteadyConfined(ByVal dir, ByVal stg, ByVal outputfile, ByVal structuralNodes)
        outputfile.WriteLine("SteadyStateFlow")
        For i = 0 To Nodes.Count - 1
            If Nodes(i).ndofs = 3 Or structuralNodes(i) Then
                outputfile.WriteLine("NodeDeactivate " & Nodes(i).id)
            Else
                Dim elementoutsidewall As Boolean = False
                For j = 0 To walls.Count - 1
                    If walls(j).InWall(Nodes(i).x, Nodes(i).y) Then
                        elementoutsidewall = True
                    End If

                Next
                If Not elementoutsidewall Then
                    ' A node above the current top surface has no elements around it, so it is
                    ' deactivated rather than given a head.
                    If NodesWithNoelements(Nodes(i).id, Nodes(i).x, Nodes(i).y) Then
                        outputfile.WriteLine("NodeDeactivate " & Nodes(i).id)
                    Else
                        If StageWaterTable(stg).isaboveOrOnSurface(Nodes(i).x, Nodes(i).y, 0) Then
                            outputfile.WriteLine("ImposedHead " & Nodes(i).id & " " & Nodes(i).y)
                        Else
                            ' Nodes on the bottom boundary get no command and keep the solver's
                            ' default condition.
                            If Nodes(i).y = bottom Then Continue For
                            ' Below the water table, only nodes on the left or right model edge
                            ' get a fixed head, equal to the water-table elevation at that x.
                            If StageWaterTable(stg).isbelowOrOnSurface(Nodes(i).x, Nodes(i).y, 0) And Nodes(i).x = left Then
                                outputfile.WriteLine("ImposedHead " & Nodes(i).id & " " & StageWaterTable(stg).getY(Nodes(i).x, 0))
                            ElseIf StageWaterTable(stg).isbelowOrOnSurface(Nodes(i).x, Nodes(i).y, 0) And Nodes(i).x = right Then
                                outputfile.WriteLine("ImposedHead " & Nodes(i).id & " " & StageWaterTable(stg).getY(Nodes(i).x, 0))
                            Else
                                ' Inside the model, a head is fixed only on ground-surface nodes,
                                ' and only where the stage surface reports the water-table point
                                ' (x, water-table y) as above. Submerged ground carries the water
                                ' level as head.
                                If StageSurfaces(stg).isabove(Nodes(i).x, StageWaterTable(stg).getY(Nodes(i).x, 0), 0) Then
                                    If StageSurfaces(stg).isonSurface(Nodes(i).x, Nodes(i).y, 0) Then
                                        outputfile.WriteLine("ImposedHead " & Nodes(i).id & " " & StageWaterTable(stg).getY(Nodes(i).x, 0))
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next

        For i = 0 To walls.Count - 1
            For j = 0 To walls(i).ContactLeft.Count - 1
                If StageWaterTable(stg).isaboveOrOnSurface(walls(i).ContactLeft(j).x, walls(i).ContactLeft(j).y, 0) Then
                    outputfile.WriteLine("ImposedHead " & walls(i).ContactLeft(j).id & " " & walls(i).ContactLeft(j).y)
                Else
                    ' Wall contacts follow the same ponding rule. In addition, a contact below the
                    ' water table that is off the surface but reported above it is deactivated,
                    ' because no soil is there in this stage.
                    If StageSurfaces(stg).isabove(walls(i).ContactLeft(j).x, StageWaterTable(stg).getY(walls(i).ContactLeft(j).x, 0), 0) Then
                        If StageSurfaces(stg).isonSurface(walls(i).ContactLeft(j).x, walls(i).ContactLeft(j).y, 0) Then
                            outputfile.WriteLine("ImposedHead " & walls(i).ContactLeft(j).id & " " & StageWaterTable(stg).getY(walls(i).ContactLeft(j).x, 0))
                        Else
                            If StageSurfaces(stg).isabove(walls(i).ContactLeft(j).x, walls(i).ContactLeft(j).y, 0) Then
                                outputfile.WriteLine("NodeDeactivate " & walls(i).ContactLeft(j).id)
                            End If
                        End If
                    End If
                End If
            Next
            For j = 0 To walls(i).ContactRight.Count - 1
                If StageWaterTable(stg).isaboveOrOnSurface(walls(i).ContactRight(j).x, walls(i).ContactRight(j).y, 1) Then
                    outputfile.WriteLine("ImposedHead " & walls(i).ContactRight(j).id & " " & walls(i).ContactRight(j).y)
                Else
                    If StageSurfaces(stg).isabove(walls(i).ContactRight(j).x, StageWaterTable(stg).getY(walls(i).ContactRight(j).x, 1), 1) Then
                        If StageSurfaces(stg).isonSurface(walls(i).ContactRight(j).x, walls(i).ContactRight(j).y, 1) Then
                            outputfile.WriteLine("ImposedHead " & walls(i).ContactRight(j).id & " " & StageWaterTable(stg).getY(walls(i).ContactRight(j).x, 1))
                        Else
                            If StageSurfaces(stg).isabove(walls(i).ContactRight(j).x, walls(i).ContactRight(j).y, 1) Then
                                outputfile.WriteLine("NodeDeactivate " & walls(i).ContactRight(j).id)
                            End If
                        End If
                    End If
                End If
            Next
        Next

        ' Tunnel boundaries are written after all node and wall commands, so any head a tunnel
        ' writes follows those earlier commands in the file.
        For i = 0 To tunnels.Count - 1
            tunnels(i).recordFlowStage(outputfile, stg)
        Next

    End Sub
    ''' <summary>
    ''' Unconfined flow lets the solver find the phreatic surface itself, starting from the stage
    ''' water table, and marks the outer edges and the ground surface as seepage faces.
    ''' </summary>
    Public Sub recordflowstageSteadyUnconfined(ByVal stg, ByVal outputfile, ByVal structuralNodes)
        outputfile.WriteLine("SteadyStateFlowAuto IgnoreSuction")
        ' The water table is written as x y pairs. Where the left and right levels differ at a
        ' point other than the last, the same x is written twice, giving a vertical step. For
        ' example, x=5, yL=10, yR=8 gives "5 10 5 8".
        Dim WLstr As String = "InitialWatertable "
        For i = 0 To StageWaterTable(stg).x.Count - 1
            WLstr = WLstr & " " & StageWaterTable(stg).x(i) & " " & StageWaterTable(stg).yL(i)
            If StageWaterTable(stg).yL(i) <> StageWaterTable(stg).yR(i) And i < StageWaterTable(stg).x.Count - 1 Then
                WLstr = WLstr & " " & StageWaterTable(stg).x(i) & " " & StageWaterTable(stg).yR(i)
            End If
        Next
        outputfile.WriteLine(WLstr)
        For i = 0 To Nodes.Count - 1
            If Nodes(i).ndofs = 3 Or structuralNodes(i) Then
                outputfile.WriteLine("NodeDeactivate " & Nodes(i).id)
            Else
                If NodesWithNoelements(Nodes(i).id, Nodes(i).x, Nodes(i).y) Then
                    outputfile.WriteLine("NodeDeactivate " & Nodes(i).id)
                Else
                    ' Bottom nodes are never seepage faces.
                    If Nodes(i).y = bottom Then Continue For
                    If Nodes(i).x = left Then
                        outputfile.WriteLine("Seepage " & Nodes(i).id)
                    ElseIf Nodes(i).x = right Then
                        outputfile.WriteLine("Seepage " & Nodes(i).id)
                    ElseIf StageSurfaces(stg).isonSurfaceBothSides(Nodes(i).x, Nodes(i).y) Then
                        outputfile.WriteLine("Seepage " & Nodes(i).id)
                    End If
                End If
            End If
        Next
        For i = 0 To tunnels.Count - 1
            tunnels(i).recordFlowStage(outputfile, stg)
        Next
        For i = 0 To walls.Count - 1
            ' Walls write their own unconfined boundaries after the tunnels.
            walls(i).recordUnconfinedFlow(outputfile, stg)
        Next
    End Sub

    ''' <summary>
    ''' Returns True when the point lies above the top surface from CalculateTopSurface. The surface
    ''' is recomputed on each call, so the result follows whatever activation state is current.
    ''' </summary>
    Public Function NodesWithNoelements(ByVal id, ByVal xp, ByVal yp)
        Dim topsurface As FEsurfaces = CalculateTopSurface()
        If topsurface.isabove(xp, yp, 0) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' The solver reads stages from this file in order. Stage 0 sets up the initial stress state,
    ''' and input stage istage is written as file stage istage+1.
    ''' </summary>
    Public Sub recordStages(ByVal dir As String)
        Dim Stagesfilename = dir + "\stages.txt"
        Using outputfile As StreamWriter = New StreamWriter(Stagesfilename)
            ' The start stage uses fixed tolerances of 0.03 and a sub-step distance of 0.1, but
            ' takes its algorithm and iteration settings from the first staging entry.
            outputfile.WriteLine("stage " & 0 & " tol " & 0.03 & " substeptol " & 0.03 & " substepdist " & 0.1 & " algorithm " & DS.Staging(0).S(0).Algorithm & " usecomb " & DS.Staging(0).S(0).combineAlgos & " substepMethod " & DS.Staging(0).S(0).substepMethod & " maxit " & DS.Staging(0).S(0).max_iterations & " desmin " & DS.Staging(0).S(0).desired_min_it & " desmax " & DS.Staging(0).S(0).desired_max_it & " overRelax " & DS.Staging(0).S(0).over_relaxation)

            ' After greenfield activation, every structure, soil zone, reinforcement and stone
            ' column is switched off, so that stage 0 contains only the greenfield ground.
            ' ActivateForStage switches them back on later as the stages need them.
            ActivateForGreenfieldStage()
            For i = 0 To walls.Count - 1
                walls(i).active = False
            Next
            For i = 0 To gravitywalls.Count - 1
                gravitywalls(i).active = False
            Next
            For i = 0 To tunnels.Count - 1
                tunnels(i).active = False
            Next
            For i = 0 To heelblocks.Count - 1
                heelblocks(i).active = False
            Next
            For i = 0 To Supports.Count - 1
                Supports(i).active = False
            Next
            For i = 0 To SupportElements.Count - 1
                SupportElements(i).active = False
            Next
            For i = 0 To SoilNails.Count - 1
                SoilNails(i).active = False
            Next
            For i = 0 To concretefacings.Count - 1
                concretefacings(i).Active = False
            Next
            For i = 0 To soilzones.Count - 1
                soilzones(i).active = False
            Next
            For i = 0 To soilReinforcements.Count - 1
                soilReinforcements(i).active = False
            Next
            For i = 0 To StoneColumns.Count - 1
                StoneColumns(i).soilzoneFE.active = False
            Next
            ' When K0 conditions are enabled, the K0 stress commands go into the file before stage
            ' 0's own contents.
            If DS.FEMenableK0Conditions Then
                imposeK0stressState(outputfile)
            End If

            recordStage(0, outputfile)

            ' Unlike stage 0, each later stage takes its sub-step tolerance and increment from its
            ' own settings, while the main tolerance stays at 0.03.
            For istage = 0 To Nstages - 1
                outputfile.WriteLine("stage " & (istage + 1) & " tol " & 0.03 & " substeptol " & DS.Staging(0).S(istage).FE_SubStepRelativeTolerance & " substepdist " & DS.Staging(0).S(istage).FE_InitialSubStepIncrement & " algorithm " & DS.Staging(0).S(istage).Algorithm & " usecomb " & DS.Staging(0).S(istage).combineAlgos & " substepMethod " & DS.Staging(0).S(istage).substepMethod & " maxit " & DS.Staging(0).S(istage).max_iterations & " desmin " & DS.Staging(0).S(istage).desired_min_it & " desmax " & DS.Staging(0).S(istage).desired_max_it & " overRelax " & DS.Staging(0).S(istage).over_relaxation)


                ' Activation must run before the analysis and drainage commands, because the
                ' boundary writers read the active state.
                ActivateForStage(istage)
                ' AnalysisType selects the solver mode: 1 is consolidation, 2 is strength
                ' reduction and 3 is dynamic. Any other value writes no mode line and gives a
                ' plain stage.
                If DS.Staging(0).S(istage).AnalysisType = 1 Then
                    ' Consolidation always uses 30 equal time steps, so a stage duration of 60
                    ' gives dt = 2. A duration of zero gives dt = 0.
                    Dim ncons As Integer = 30
                    Dim dt As Double = DS.Staging(0).S(istage).Stage_Duration / ncons
                    outputfile.WriteLine("Consolidation " & ncons & " " & dt)
                    recordConsolidationboundaries(istage, outputfile)

                ElseIf DS.Staging(0).S(istage).AnalysisType = 2 Then
                    outputfile.WriteLine("StrengthReduction")
                ElseIf DS.Staging(0).S(istage).AnalysisType = 3 Then
                    outputfile.WriteLine("Dynamic " & DS.Staging(0).S(istage).dynaN & " " & DS.Staging(0).S(istage).dynaDt)
                End If
                ' Drainage is written before the stage contents for every analysis type.
                recordDrainage(istage, outputfile)
                recordStage(istage, outputfile)
            Next

        End Using

    End Sub


End Class
End Namespace
