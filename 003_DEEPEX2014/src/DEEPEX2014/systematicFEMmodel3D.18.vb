' Writes the text input files for a 3D finite element run into a given folder: element listings,
' time history files, groundwater conditions per stage and analysis settings per stage. Each
' public record method opens its own StreamWriter on a fixed file name under dir, which replaces
' any existing file of that name. The methods read the model's shared collections (soilElements,
' Nodes, soilNodes, walls, WaterSurfaces, StageSurfaces and project.FEM3d_stageproperties). The
' flow writers pick a hydrostatic or steady-state writer for each stage. The stage loops read
' indices 0 through Nstages, so those lists need at least Nstages+1 entries.
Imports System.Data.OleDb
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.DEEPEX3D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_utility
Imports DEEPEX2014.SoilAndYT
Imports dxfLib
Imports GeometryLibNet

Namespace DEEPEX2014
Partial Class systematicFEMmodel3D


    Public Sub recordElements(ByVal dir As String)
        Dim fname As String
        fname = dir & "\elements.txt"

        ' The Using block flushes and closes the writer even if a record call throws, so an
        ' exception leaves a partly written file behind.
        Using outputfile As New IO.StreamWriter(fname)
            outputfile.WriteLine("//*// soil Elements ")
            'main soil elements
            For i = 0 To soilElements.Count - 1
                soilElements(i).record(outputfile)
            Next

            'for checking  purposes only - recording all interfacegroups
            For i = 0 To interfacegroups.Count - 1 'recording interfacegroups
                interfacegroups(i).record(outputfile)
            Next

            For i = 0 To arb_Volumes.Count - 1
                outputfile.WriteLine("//*// Arbitrary Volume Element " & arb_Volumes(i).tag)
                arb_Volumes(i).record(outputfile)
            Next


            'wall elements
            For i = 0 To walls.Count - 1
                outputfile.WriteLine("//*// Wall Elements " & walls(i).tag)
                walls(i).record(outputfile)
            Next
            'waler elements
            For i = 0 To walers.Count - 1
                outputfile.WriteLine("//*// Waler Elements " & walers(i).tag)
                walers(i).record(outputfile)
            Next

            For i = 0 To struts.Count - 1
                outputfile.WriteLine("//*// Strut Elements " & struts(i).tag)
                struts(i).record(outputfile)
            Next

            For i = 0 To slabs.Count - 1
                outputfile.WriteLine("//*// Slab Elements " & slabs(i).tag)
                slabs(i).record(outputfile)
            Next

            'tieback elements
            For i = 0 To Tiebacks.Count - 1
                outputfile.WriteLine("//*// Tiebacks Elements " & Tiebacks(i).Tag)
                Tiebacks(i).record(outputfile)
            Next

            'wallpiles
            For i = 0 To Wallpiles.Count - 1
                outputfile.WriteLine("//*// wallpile Elements " & Wallpiles(i).tag)
                Wallpiles(i).record(outputfile)
            Next

            'foundation elements
            For i = 0 To foundations.Count - 1
                outputfile.WriteLine("//*// Foundation Elements " & foundations(i).tag)
                foundations(i).record(outputfile)
            Next

            For i = 0 To piles.Count - 1
                outputfile.WriteLine("//*// pile Elements " & piles(i).tag)
                piles(i).record(outputfile)
            Next

            For i = 0 To TunnelLinings.Count - 1
                outputfile.WriteLine("//*// TunnelLinings Elements " & TunnelLinings(i).tag)
                TunnelLinings(i).record(outputfile)
            Next

            For i = 0 To Bolts.Count - 1
                outputfile.WriteLine("//*// Bolt Elements " & Bolts(i).Tag)
                Bolts(i).record(outputfile)
            Next

            For i = 0 To TrainTracks.Count - 1
                TrainTracks(i).record(outputfile)
            Next

            For i = 0 To buildings.Count - 1
                outputfile.WriteLine("//*// Building Elements " & buildings(i).tag)
                buildings(i).record(outputfile)
            Next

            ' Second pass: the interface sections come only after every element section, so each
            ' item's interfaces sit in the file after all element bodies.
            For i = 0 To arb_Volumes.Count - 1
                outputfile.WriteLine("//*// Arbitrary Volume inteface elements " & arb_Volumes(i).tag)
                arb_Volumes(i).recordInterfaces(outputfile)
            Next
            For i = 0 To walls.Count - 1
                outputfile.WriteLine("//*// Excavation wall interface Elements " & walls(i).tag)
                walls(i).recordInterfaces(outputfile)
            Next
            For i = 0 To walers.Count - 1
                outputfile.WriteLine("//*// Excavation walers interface Elements " & walers(i).tag)
                walers(i).recordInterfaces(outputfile)
            Next
            For i = 0 To struts.Count - 1
                outputfile.WriteLine("//*// Excavation struts interface Elements " & struts(i).tag)
                struts(i).recordInterfaces(outputfile)
            Next

            For i = 0 To slabs.Count - 1
                outputfile.WriteLine("//*// Excavation slabs interface Elements " & slabs(i).tag)
                slabs(i).recordInterfaces(outputfile)
            Next

            For i = 0 To Anchors.Count - 1
                outputfile.WriteLine("//*// Excavation anchor interface Elements " & Anchors(i).Tag)
                Anchors(i).recordInterfaces(outputfile)
            Next

            For i = 0 To Tiebacks.Count - 1
                outputfile.WriteLine("//*// Excavation tiebacks interface Elements " & Tiebacks(i).Tag)
                Tiebacks(i).recordInterfaces(outputfile)
            Next
            'wallpile Elements, if there is any
            For i = 0 To Wallpiles.Count - 1
                outputfile.WriteLine("//*// pile interface Elements " & Wallpiles(i).tag)
                Wallpiles(i).recordInterfaces(outputfile)
            Next

            'foundation Elements
            For i = 0 To foundations.Count - 1
                outputfile.WriteLine("//*// foundation interface Elements " & foundations(i).tag)
                foundations(i).recordInterfaces(outputfile)
            Next

            For i = 0 To piles.Count - 1
                outputfile.WriteLine("//*// pile interface Elements " & piles(i).tag)
                piles(i).recordInterfaces(outputfile)
            Next
            'tunnel liners
            For i = 0 To TunnelLinings.Count - 1
                outputfile.WriteLine("//*// TunnelLinings interface Elements " & TunnelLinings(i).tag)
                TunnelLinings(i).recordInterfaces(outputfile)
            Next

            'bolt Elements, if there is any
            For i = 0 To Bolts.Count - 1
                outputfile.WriteLine("//*// bolt interface Elements " & Bolts(i).Tag)
                Bolts(i).recordInterfaces(outputfile)
            Next
            For i = 0 To buildings.Count - 1
                outputfile.WriteLine("//*// building interface Elements " & buildings(i).tag)
                buildings(i).recordInterfaces(outputfile)
            Next

        End Using
    End Sub

    ''' <summary>
    ''' Writes the timehistories.txt index and then one file per multiplier for each of three kinds
    ''' (TH, THdisp, THvel). The index is grouped by kind, not by multiplier. With 2 multipliers it
    ''' lists TH0, TH1, THdisp0, THdisp1, THvel0, THvel1. With none, the index is empty but the
    ''' subfolder is still created.
    ''' </summary>
    Public Sub recordTimeHistories(ByVal dir As String)

        Dim fname As String
        fname = dir & "\timehistories.txt"

        Using outputfile As New IO.StreamWriter(fname)
            For i = 0 To project.TimeHistoryMultipliers.Count - 1
                outputfile.WriteLine("timehistory " + "/timehistories/TH" & CStr(i) & ".txt")
            Next
            For i = 0 To project.TimeHistoryMultipliers.Count - 1
                outputfile.WriteLine("timehistory " + "/timehistories/THdisp" & CStr(i) & ".txt")
            Next
            For i = 0 To project.TimeHistoryMultipliers.Count - 1
                outputfile.WriteLine("timehistory " + "/timehistories/THvel" & CStr(i) & ".txt")
            Next
        End Using

        ' The subfolder must exist before the StreamWriters below open files inside it, or opening
        ' them fails with a missing-directory error.
        If Not System.IO.Directory.Exists(dir & "\timehistories") Then
            System.IO.Directory.CreateDirectory(dir & "\timehistories")
        End If

        For i As Integer = 0 To project.TimeHistoryMultipliers.Count - 1
            fname = dir & "\timehistories\TH" & CStr(i) & ".txt"
            Using outputfile2 As New IO.StreamWriter(fname)
                ' Each multiplier writes into a writer opened and closed here, and receives its
                ' file name and its index as well.
                project.TimeHistoryMultipliers(i).recordTH("TH" & CStr(i) & ".txt", i, outputfile2)
            End Using
        Next

        For i As Integer = 0 To project.TimeHistoryMultipliers.Count - 1
            fname = dir & "\timehistories\THdisp" & CStr(i) & ".txt"
            Using outputfile2 As New IO.StreamWriter(fname)
                project.TimeHistoryMultipliers(i).recordTHdisp("THdisp" & CStr(i) & ".txt", i, outputfile2)
            End Using
        Next
        For i As Integer = 0 To project.TimeHistoryMultipliers.Count - 1
            fname = dir & "\timehistories\THvel" & CStr(i) & ".txt"
            Using outputfile2 As New IO.StreamWriter(fname)
                project.TimeHistoryMultipliers(i).recordTHvel("THvel" & CStr(i) & ".txt", i, outputfile2)
            End Using
        Next


    End Sub

    ''' <summary>
    ''' Writes flowstages.txt: the water unit weight (g of the first design section's first stage
    ''' times ConvG), then a stage 0 block, then blocks numbered i+1 for i = 0..Nstages. Stage 0 and
    ''' stage 1 therefore both use property index 0. With Nstages = 2 the headers are 0, 1, 2, 3 and
    ''' they read property indices 0, 0, 1, 2.
    ''' </summary>
    Public Sub recordFlowStages(ByVal dir As String)

        Dim fname As String
        fname = dir & "\flowstages.txt"
        Using outputfile As New IO.StreamWriter(fname)
            outputfile.WriteLine("waterRo*g " & CStr(project.DesignSections(0).Staging(0).Water.g * project.GeneralInfo.ConvG))
            outputfile.WriteLine("stage " & CStr(0))
            recordflowstage(dir, 0, outputfile)
            For i = 0 To Nstages
                outputfile.WriteLine("stage " & CStr(i + 1))
                recordflowstage(dir, i, outputfile)
            Next
        End Using
    End Sub


    ''' <summary>
    ''' Writes the same flowstages.txt with the Rho_x_g field as the unit weight. Headers match the
    ''' property index (0..Nstages), so there is one block fewer than recordFlowStages writes.
    ''' Calling one method after the other overwrites the first file.
    ''' </summary>
    Public Sub recordFlowStagesNOGF_local(ByVal dir As String)

        Dim fname As String
        fname = dir & "\flowstages.txt"
        Using outputfile As New IO.StreamWriter(fname)
            outputfile.WriteLine("waterRo*g " & CStr(Rho_x_g))
            For i = 0 To Nstages
                outputfile.WriteLine("stage " & CStr(i))
                recordflowstage(dir, i, outputfile)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' DryAnalysis forces "Dry" for every stage. Otherwise WaterAnalysis 0 selects the hydrostatic
    ''' field, 1 selects steady-state flow, and any other value also writes "Dry".
    ''' </summary>
    Sub recordflowstage(ByRef dir As String, ByRef stg As Integer, ByRef outputfile As IO.StreamWriter)
        If DryAnalysis Then
            outputfile.WriteLine("Dry")
        Else
            If project.FEM3d_stageproperties(stg).WaterAnalysis = 0 Then
                recordflowstageHydrostatic(dir, stg, outputfile)
            ElseIf project.FEM3d_stageproperties(stg).WaterAnalysis = 1 Then
                recordflowstageSteadyConfined(dir, stg, outputfile)
            Else
                outputfile.WriteLine("Dry")
            End If
        End If
    End Sub

    ''' <summary>
    ''' For each element active in the stage, writes a pressure for each of its four Gauss points
    ''' (indices 0..3) as max(0, (water elevation - z) * unit weight). With the water surface at 10,
    ''' a point at z = 7 and a unit weight of 9.81, the pressure is 29.43. A point above the water
    ''' gets 0. Inactive elements are left out.
    ''' </summary>
    Sub recordflowstageHydrostatic(ByRef dir As String, ByRef stg As Integer, ByRef outputfile As IO.StreamWriter)
        outputfile.WriteLine("ImposedPressureField")
        For j = 0 To soilElements.Count - 1
            If soilElements(j).Active(stg) Then
                ' A VB bound of 3 gives four slots, one per Gauss point.
                Dim P(3) As Double
                Dim i As Integer
                For i = 0 To 3
                    Dim x, y, z As Double
                    soilElements(j).getXYZgp(i, x, y, z)
                    Dim zwat As Double = WaterSurfaces(stg).SurfaceElevationAtHorPoint(x, y, z)
                    P(i) = Math.Max(0.0, (zwat - z) * project.DesignSections(0).Staging(0).Water.g * project.GeneralInfo.ConvG)
                Next
                outputfile.WriteLine("ImposePressureEle " & soilElements(j).eleId & " " & P(0) & " " & P(1) & " " & P(2) & " " & P(3))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a flag for every node (0 deactivated, 1 active with free head, 2 imposed head stored
    ''' in P). It then writes element deactivations, node deactivations and imposed heads. Flags are
    ''' filled by position in soilNodes and by id - 1 but read by position in Nodes, so this relies
    ''' on soilNodes lining up with the start of Nodes and on ids being position + 1.
    ''' </summary>
    Sub recordflowstageSteadyConfined(dir, stg, outputfile)

        outputfile.WriteLine("SteadyStateFlow")
        outputfile.WriteLine("waterRo*g " & CStr(project.DesignSections(0).Staging(0).Water.g * project.GeneralInfo.ConvG))

        ' Both arrays start at zero, so any node left untouched is written as deactivated.
        Dim nodelist(Nodes.Count - 1) As Integer
        Dim P(Nodes.Count - 1) As Double
        For i = 0 To soilNodes.Count - 1
            If soilNodes(i).Active(stg) Then
                nodelist(i) = 1
            End If
        Next
        ' Passing array elements ByRef updates them in place; this is how ApplyOpenFlow returns
        ' the flag and the head into nodelist and P.
        For i = 0 To soilNodes.Count - 1
            If soilNodes(i).Active(stg) Then
                ApplyOpenFlow(soilNodes(i), stg:=stg, nodelist:=nodelist(i), Imposedh:=P(i))
            End If
        Next
        'group dirichlet nodes  and apply pressure on exterior faces
        For i = 0 To soilNodes.Count - 1
            ' Box faces are matched by exact coordinate equality. A node on a vertical edge takes
            ' only the first matching case, in the order Xmin, Xmax, Ymin, Ymax. Setting 0 imposes
            ' a head. Setting 1 resets the node to 1, clearing any head the previous pass gave it.
            ' Any other value keeps the earlier result.
            If soilNodes(i).Active(stg) Then
                If soilNodes(i).x = boxXi Then
                    If project.FEM3d_stageproperties(stg).FlowBoundary_Xmin = 0 Then
                        ApplyOpenFlowBoundary(soilNodes(i), stg:=stg, nodelist:=nodelist(i), Imposedh:=P(i))
                    ElseIf project.FEM3d_stageproperties(stg).FlowBoundary_Xmin = 1 Then
                        nodelist(i) = 1
                    End If
                ElseIf soilNodes(i).x = boxXf Then
                    If project.FEM3d_stageproperties(stg).FlowBoundary_Xmax = 0 Then
                        ApplyOpenFlowBoundary(soilNodes(i), stg:=stg, nodelist:=nodelist(i), Imposedh:=P(i))
                    ElseIf project.FEM3d_stageproperties(stg).FlowBoundary_Xmax = 1 Then
                        nodelist(i) = 1
                    End If
                ElseIf soilNodes(i).y = boxYi Then
                    If project.FEM3d_stageproperties(stg).FlowBoundary_Ymin = 0 Then
                        ApplyOpenFlowBoundary(soilNodes(i), stg:=stg, nodelist:=nodelist(i), Imposedh:=P(i))
                    ElseIf project.FEM3d_stageproperties(stg).FlowBoundary_Ymin = 1 Then
                        nodelist(i) = 1
                    End If
                ElseIf soilNodes(i).y = boxYf Then
                    If project.FEM3d_stageproperties(stg).FlowBoundary_Ymax = 0 Then
                        ApplyOpenFlowBoundary(soilNodes(i), stg:=stg, nodelist:=nodelist(i), Imposedh:=P(i))
                    ElseIf project.FEM3d_stageproperties(stg).FlowBoundary_Ymax = 1 Then
                        nodelist(i) = 1
                    End If
                End If
            End If
        Next
        ' The bottom face is handled in its own pass after the sides, so for nodes on a bottom
        ' edge the Zmin setting overrides the side setting.
        For i = 0 To soilNodes.Count - 1
            If soilNodes(i).Active(stg) Then
                If soilNodes(i).z = boxZi Then
                    If project.FEM3d_stageproperties(stg).FlowBoundary_Zmin = 0 Then
                        ApplyOpenFlowBoundary(soilNodes(i), stg:=stg, nodelist:=nodelist(i), Imposedh:=P(i))
                    ElseIf project.FEM3d_stageproperties(stg).FlowBoundary_Zmin = 1 Then
                        nodelist(i) = 1
                    End If
                End If
            End If
        Next

        ' For active walls, contact nodes on both sides that are at or below the water surface and
        ' lie on the stage surface are reset to 1. This drops the imposed head ApplyOpenFlow gave
        ' them. Contact nodes above the water keep their earlier flag.
        For Each wall In walls
            If wall.isActive(stg) Then
                For M = 0 To wall.ConnectionSoil.ContactN1.Count - 1
                    If wall.ConnectionSoil.ContactN1(M).Active(stg) Then
                        Dim nnode As FEnode3D = wall.ConnectionSoil.ContactN1(M)
                        If WaterSurfaces(stg).pointaboveSurface(nnode.x, nnode.y, nnode.z) Then
                            'do nothing just fall nodes
                        Else
                            If StageSurfaces(stg).pointOnSurface(nnode.x, nnode.y, nnode.z) Then
                                nodelist(wall.ConnectionSoil.ContactN1(M).id - 1) = 1
                            End If
                        End If
                    End If
                Next

                For M = 0 To wall.ConnectionSoil.ContactN2.Count - 1
                    If wall.ConnectionSoil.ContactN2(M).Active(stg) Then
                        Dim nnode As FEnode3D = wall.ConnectionSoil.ContactN2(M)
                        If WaterSurfaces(stg).pointaboveSurface(nnode.x, nnode.y, nnode.z) Then
                            'do nothing just fall nodes
                        Else
                            If StageSurfaces(stg).pointOnSurface(nnode.x, nnode.y, nnode.z) Then
                                nodelist(wall.ConnectionSoil.ContactN2(M).id - 1) = 1
                            End If
                        End If
                    End If
                Next
            End If
        Next


        'apply the different loadings element by element 
        For i = 0 To soilElements.Count - 1
            ' Elements inactive in this stage are deactivated explicitly; active ones produce no
            ' line.
            If Not soilElements(i).Active(stg) Then
                outputfile.WriteLine("EleDeactivate " & CStr(soilElements(i).eleId))
            End If
        Next


        ' Flag 1 writes nothing, so those nodes stay active with a head the solver computes.
        For i = 0 To Nodes.Count - 1
            If nodelist(i) = 0 Then
                outputfile.WriteLine("NodeDeactivate " & CStr(Nodes(i).id))
            ElseIf nodelist(i) = 2 Then
                outputfile.WriteLine("ImposedHead " & Nodes(i).id & " " & P(i))
            End If
        Next

    End Sub

    ''' <summary>
    ''' Always marks the node as imposed head. The water-surface test and the elevation lookup use
    ''' the virtual coordinates when the node has them. Above the water the head is the node's real
    ''' z, which means zero pressure. Otherwise the head is the water elevation at that point. With
    ''' water at 5, a node at z = 2 gets head 5, and a node at z = 8 gets head 8.
    ''' </summary>
    Public Sub ApplyOpenFlowBoundary(ByRef node As FEnode3D, ByRef stg As Integer, ByRef nodelist As Integer, ByRef ImposedH As Double)
        Dim xcoord, ycoord, zcoord As Double
        xcoord = node.x
        ycoord = node.y
        zcoord = node.z
        If node.hasVirtualCoord Then
            xcoord = node.xv
            ycoord = node.yv
            zcoord = node.zv
        End If

        ' Only this test and the lookup below use the virtual coordinates; the head assigned above
        ' the water still comes from node.z.
        If WaterSurfaces(stg).pointaboveSurface(xcoord, ycoord, zcoord) Then
            'here i know i need a head equal to the node
            nodelist = 2
            ImposedH = node.z
        Else
            ' are on the piezometric surface or below it
            nodelist = 2

            ImposedH = WaterSurfaces(stg).SurfaceElevationAtHorPoint(xcoord, ycoord, zcoord)

        End If

    End Sub

    ''' <summary>
    ''' A node on or above the water surface gets a head equal to its own z. A node below the water
    ''' gets the water elevation only if it lies on the stage surface. Any other submerged node
    ''' keeps its incoming flag and head unchanged.
    ''' </summary>
    Public Sub ApplyOpenFlow(ByRef node As FEnode3D, ByRef stg As Integer, ByRef nodelist As Integer, ByRef ImposedH As Double)
        'here the node elevation is sometimes zh and sometimes z

        'point above the surface , automatically the node points occupied
        'in the case with foundation elements this syntax is clearly incorrect 

        If WaterSurfaces(stg).pointAboveOrOnSurface(node.x, node.y, node.z) Then
            nodelist = 2
            'apply pressure
            ImposedH = node.z
        Else
            'below the water table
            If StageSurfaces(stg).pointOnSurface(node.x, node.y, node.z) Then
                nodelist = 2
                'apply pressure
                ImposedH = WaterSurfaces(stg).SurfaceElevationAtHorPoint(node.x, node.y, node.z)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes stages.txt. The stage 0 header has fixed tolerance, substep tolerance and substep
    ''' distance (0.03, 0.03, 0.1) plus stage 0's algorithm settings. Blocks i+1 for i = 0..Nstages
    ''' follow, taking substep values from property i while tol stays at 0.03. Each block ends with
    ''' its drainage and stage content.
    ''' </summary>
    Public Sub recordStages(ByVal dir As String)

        Dim fname As String
        fname = dir & "\stages.txt"

        Using outputfile As New IO.StreamWriter(fname)
            outputfile.WriteLine("stage " & CStr(0) & " tol " & CStr(0.03) & " substeptol " & CStr(0.03) & " substepdist " & CStr(0.1) & " algorithm " & CStr(project.FEM3d_stageproperties(0).Algorithm) & " usecomb " & CStr(project.FEM3d_stageproperties(0).combineAlgos) & " substepMethod " & CStr(project.FEM3d_stageproperties(0).substepMethod) & " maxit " & CStr(project.FEM3d_stageproperties(0).max_iterations) & " desmin " & CStr(project.FEM3d_stageproperties(0).desired_min_it) & " desmax " & CStr(project.FEM3d_stageproperties(0).desired_max_it) & " overRelax " & CStr(project.FEM3d_stageproperties(0).over_relaxation))
            ' The K0 initial stress state is written after the stage 0 header and before stage 0's
            ' own content.
            If project.FEM3D_modelproperties.FEMenableK0Conditions Then
                imposeK0stressState(outputfile)
            End If
            recordStage(0, outputfile, True)

            For i = 0 To Nstages
                outputfile.WriteLine("stage " & CStr(i + 1) & " tol " &
                                     CStr(0.03) & " substeptol " &
                                     CStr(project.FEM3d_stageproperties(i).FE_SubStepRelativeTolerance) &
                                     " substepdist " & CStr(project.FEM3d_stageproperties(i).FE_InitialSubStepIncrement) &
                                     " algorithm " & CStr(project.FEM3d_stageproperties(i).Algorithm) &
                                     " usecomb " & CStr(project.FEM3d_stageproperties(i).combineAlgos) &
                                     " substepMethod " & CStr(project.FEM3d_stageproperties(i).substepMethod) &
                                     " maxit " & CStr(project.FEM3d_stageproperties(i).max_iterations) &
                                     " desmin " & CStr(project.FEM3d_stageproperties(i).desired_min_it) &
                                     " desmax " & CStr(project.FEM3d_stageproperties(i).desired_max_it) &
                                     " overRelax " & CStr(project.FEM3d_stageproperties(i).over_relaxation))
                ' Type 1 splits Cons_Duration into 30 equal steps; for example, a duration of 60
                ' gives a step of 2. Type 1 also writes consolidation boundaries. Type 2 writes
                ' strength reduction, and type 3 writes dynamic with its step count and time step.
                ' Any other type adds no line.
                If project.FEM3d_stageproperties(i).AnalysisType = 1 Then

                    'fix the loading parameters
                    Dim ncons As Integer = 30
                    Dim newTime As Double = project.FEM3d_stageproperties(i).Cons_Duration / ncons
                    outputfile.WriteLine("Consolidation " & CStr(ncons) & " " & CStr(newTime))
                    recordConsolidationboundaries(i, outputfile)
                ElseIf project.FEM3d_stageproperties(i).AnalysisType = 2 Then
                    outputfile.WriteLine("StrengthReduction")
                ElseIf project.FEM3d_stageproperties(i).AnalysisType = 3 Then
                    outputfile.WriteLine("Dynamic " & CStr(project.FEM3d_stageproperties(i).dynaN) & " " & CStr(project.FEM3d_stageproperties(i).dynaDt))
                End If
                ' Drainage is written for every stage, whatever the analysis type, and before the
                ' stage content.
                recordDrainage(i, outputfile)

                recordStage(i, outputfile, False)
            Next
        End Using
    End Sub

End Class
End Namespace
