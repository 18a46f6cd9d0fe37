' Writes the text input files for a staged 3D finite element analysis. Per stage, it writes solver
' settings, analysis-type lines and consolidation pressure boundaries, followed by drainage,
' element activation, loads and each structural component's stage data. It also writes initial K0
' stresses for soil elements active in stage 0, and a file of per-node boundary flags for the
' model box. The methods share the node and element lists, the box limits boxXi to boxZi,
' Stage_Properties and project. Nodes are put on a box face only when a coordinate exactly equals
' a box limit.
Imports System.ComponentModel.Design
Imports System.Net.WebSockets
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DeepEx2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Class systematicFEMmodel3D



    ''' <summary>
    ''' Overwrites stages.txt in dir. It writes one block for each stage from 0 through Nstages
    ''' inclusive, so Stage_Properties must hold Nstages+1 entries. Each block has a settings line,
    ''' an optional analysis-type section, drainage lines and the output of recordStage, which
    ''' always gets DisableStruct as False here.
    ''' </summary>
    Public Sub recordStagesNOGF_local(ByVal dir As String)
        Dim stagef As String = dir + "\stages.txt"
        Using stageFile As New System.IO.StreamWriter(stagef)
            For k = 0 To Nstages

                ' write stages 
                stageFile.WriteLine("stage " & k & " tol " & 0.03 & " substeptol " & Stage_Properties(k).FE_SubStepRelativeTolerance _
                    & " substepdist " & Stage_Properties(k).FE_InitialSubStepIncrement _
                    & " algorithm " & Stage_Properties(k).Algorithm _
                    & " usecomb " & Stage_Properties(k).combineAlgos _
                    & " substepMethod " & Stage_Properties(k).substepMethod _
                    & " maxit " & Stage_Properties(k).max_iterations _
                    & " desmin " & Stage_Properties(k).desired_min_it _
                    & " desmax " & Stage_Properties(k).desired_max_it _
                    & " overRelax " & Stage_Properties(k).over_relaxation)
                ' A consolidation stage is split into 30 equal time steps. For example, a
                ' Cons_Duration of 60 gives dt = 2 and the line "Consolidation 30 2". Pressure
                ' boundaries are written only for these stages.
                If Stage_Properties(k).AnalysisType = 1 Then
                    Dim steps As Integer = 30
                    Dim dt As Double = Stage_Properties(k).Cons_Duration / steps
                    stageFile.WriteLine("Consolidation " & steps & " " & dt)
                    recordConsolidationboundaries(k, stageFile)
                ElseIf Stage_Properties(k).AnalysisType = 2 Then
                    stageFile.WriteLine("StrengthReduction")
                ElseIf Stage_Properties(k).AnalysisType = 3 Then
                    ' Dynamic stages take both their step count and their time step directly from
                    ' the stage properties.
                    stageFile.WriteLine("Dynamic " & Stage_Properties(k).dynaN & " " & Stage_Properties(k).dynaDt)
                End If

                ' recordStage also calls recordDrainage first, so the undrained lines appear twice
                ' in each stage block.
                recordDrainage(k, stageFile)
                recordStage(k, stageFile, False)
            Next k
        End Using
    End Sub
    ''' <summary>
    ''' Writes one ImposedStressState3D line for each soil element active in stage 0. Each line
    ''' holds six stress values for each of the element's four points, and the stresses come from
    ''' the stage-0 vertical stress at each point.
    ''' </summary>
    Public Sub imposeK0stressState(ByVal outputfile As System.IO.StreamWriter)
        Dim svol(3), shor(3) As Double
        For i As Integer = 0 To soilElements.Count - 1
            If soilElements(i).Active(0) Then
                Dim x, y, z As Double
                For j As Integer = 0 To 3
                    soilElements(i).getXYZgp(j, x, y, z)
                    ' Despite the array names, shor holds the negated vertical stress and svol
                    ' holds Ko times it. For example, Sv = 100 and Ko = 0.5 give shor = -100 and
                    ' svol = -50.
                    shor(j) = -getSvAtLocation(0, x, y, z)
                    svol(j) = soilElements(i).Ko * shor(j)
                Next j
                Dim strline As String = ""
                For j As Integer = 0 To 3
                    ' Each point contributes svol, svol, shor and three zeros. The example above
                    ' gives "-50 -50 -100 0 0 0".
                    strline = strline & svol(j) & " " & svol(j) & " " & shor(j) & " " & 0 & " " & 0 & " " & 0 & " "
                Next
                outputfile.WriteLine("ImposedStressState3D " & soilElements(i).eleId & " " & strline)
            End If

        Next
    End Sub
    ''' <summary>
    ''' Writes the pore-pressure conditions for consolidation stage stg. Nodes with six degrees of
    ''' freedom, and nodes inactive in this stage, have consolidation switched off. Other nodes get
    ''' zero imposed pressure on drained box faces and on the stage surface.
    ''' </summary>
    Public Sub recordConsolidationboundaries(ByVal stg As Integer, ByRef outputFile As System.IO.StreamWriter)
        For i As Integer = 0 To Nodes.Count - 1
            If Nodes(i).Ndof = 6 Then
                outputFile.WriteLine("NodeDeactivateCons " & Nodes(i).id) 'deactivate shell element consolidation
            ElseIf Not Nodes(i).Active(stg) Then
                outputFile.WriteLine("NodeDeactivateCons " & Nodes(i).id)
            Else
                ' Only the first matching test in this chain applies. A node with x = boxXi is
                ' judged only by the Xmin flag, even if it also lies on another face or on the
                ' stage surface. A flag value of 0 imposes zero pressure.
                If Nodes(i).x = boxXi Then
                    If project.FEM3d_stageproperties(stg).FlowBoundary_Xmin = 0 Then
                        outputFile.WriteLine("ImposedPressure " & Nodes(i).id & " " & 0)
                    End If
                ElseIf Nodes(i).x = boxXf Then
                    If project.FEM3d_stageproperties(stg).FlowBoundary_Xmax = 0 Then
                        outputFile.WriteLine("ImposedPressure " & Nodes(i).id & " " & 0)
                    End If
                ElseIf Nodes(i).y = boxYi Then
                    If project.FEM3d_stageproperties(stg).FlowBoundary_Ymin = 0 Then
                        outputFile.WriteLine("ImposedPressure " & Nodes(i).id & " " & 0)
                    End If
                ElseIf Nodes(i).y = boxYf Then
                    If project.FEM3d_stageproperties(stg).FlowBoundary_Ymax = 0 Then
                        outputFile.WriteLine("ImposedPressure " & Nodes(i).id & " " & 0)
                    End If
                ElseIf Nodes(i).z = boxZi Then
                    If project.FEM3d_stageproperties(stg).FlowBoundary_Zmin = 0 Then
                        outputFile.WriteLine("ImposedPressure " & Nodes(i).id & " " & 0)
                    End If
                ElseIf StageSurfaces(stg).pointOnSurface(Nodes(i).x, Nodes(i).y, Nodes(i).z) Then
                    outputFile.WriteLine("ImposedPressure " & Nodes(i).id & " " & 0)

                Else

                End If


            End If

        Next
    End Sub
    ''' <summary>
    ''' Writes "undrained j" for every undrained soil. Soil index 0 is skipped, and stg is not read.
    ''' </summary>
    Public Sub recordDrainage(ByVal stg, ByVal outputFile)
        For j As Integer = 1 To project.Soils.Count - 1
            If project.Soils(j).IsUndrained Then
                outputFile.WriteLine("undrained " & j)
            End If
        Next
    End Sub
    Public Sub recordStage(ByVal stg As Integer, ByVal outputFile As System.IO.StreamWriter, ByRef DisableStruct As Boolean)
        'IMPOSE DEACTIVATION / ACTIVATION OF ALL ELEMENTS FROM NOW TILL THE END 
        recordDrainage(stg, outputFile)
        ' Only nodes and elements inactive in stg are listed. Active ones produce no line.
        outputFile.WriteLine("//*// Soil Nodes/Elements Deactivation ")
        For i As Integer = 0 To soilNodes.Count - 1
            If soilNodes(i).Active(stg) = False Then
                outputFile.WriteLine("NodeDeactivate " & soilNodes(i).id)
            End If
        Next
        For i As Integer = 0 To soilElements.Count - 1
            If soilElements(i).Active(stg) = False Then
                outputFile.WriteLine("EleDeactivate " & soilElements(i).eleId)
            End If
        Next

        ' Interface groups receive this model object as well, unlike the other component writers.
        For i As Integer = 0 To interfacegroups.Count - 1
            outputFile.WriteLine("//*// Interface group " & interfacegroups(i).tag)
            interfacegroups(i).recordStage(Me, outputFile, stg, DisableStruct)

        Next

        For i As Integer = 0 To planeLoadsSoil.Count - 1
            outputFile.WriteLine("//*// Soil Plane Loads " & planeLoadsSoil(i).tag)
            planeLoadsSoil(i).record(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To planeContractionSoil.Count - 1
            outputFile.WriteLine("//*// Soil Plane Contractions " & planeContractionSoil(i).tag)
            planeContractionSoil(i).record(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To LinearLoadsSoil.Count - 1
            outputFile.WriteLine("//*// Soil linear Loads " & i)
            LinearLoadsSoil(i).record(outputFile, stg, DisableStruct)
        Next

        For i As Integer = 0 To pointLoadsSoil.Count - 1
            outputFile.WriteLine("//*// Soil point Loads " & i)
            pointLoadsSoil(i).record(outputFile, stg, DisableStruct)
        Next
        outputFile.WriteLine("//*// Water Pressure surface Loads ")
        For i As Integer = 0 To soilSurfaceLoadsWater.Count - 1
            ' Water pressure surface loads always get False instead of DisableStruct.
            soilSurfaceLoadsWater(i).record(outputFile, stg, False)
        Next
        For i As Integer = 0 To arb_Volumes.Count - 1
            outputFile.WriteLine("//*// Arbitrary Volume Element " & arb_Volumes(i).tag)
            arb_Volumes(i).recordStage(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To walls.Count - 1
            outputFile.WriteLine("//*// Excavation Wall " & walls(i).tag)
            walls(i).recordStage(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To walers.Count - 1
            outputFile.WriteLine("//*// Excavation Waler " & walers(i).tag)
            walers(i).recordStage(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To struts.Count - 1
            outputFile.WriteLine("//*// Excavation strut " & struts(i).tag)
            struts(i).recordStage(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To slabs.Count - 1
            outputFile.WriteLine("//*// Excavation slab " & slabs(i).tag)
            slabs(i).recordStage(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To Anchors.Count - 1
            outputFile.WriteLine("//*// Excavation tieback " & Anchors(i).Tag)
            Anchors(i).recordStage(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To Tiebacks.Count - 1
            outputFile.WriteLine("//*// Excavation tieback " & Tiebacks(i).Tag)
            Tiebacks(i).recordStage(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To Wallpiles.Count - 1
            outputFile.WriteLine("//*// wallpile " & Wallpiles(i).tag)
            Wallpiles(i).recordStage(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To foundations.Count - 1
            outputFile.WriteLine("//*// foundation " & foundations(i).tag)
            foundations(i).recordStage(outputFile, stg, DisableStruct)
        Next

        For i As Integer = 0 To piles.Count - 1
            outputFile.WriteLine("//*// pile " & piles(i).tag)
            piles(i).recordStage(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To TunnelLinings.Count - 1
            outputFile.WriteLine("//*// Tunnel Linings " & TunnelLinings(i).tag)
            TunnelLinings(i).recordStage(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To Bolts.Count - 1
            outputFile.WriteLine("//*// Excavation bolt " & Bolts(i).Tag)
            Bolts(i).recordStage(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To TrainTracks.Count - 1
            TrainTracks(i).recordStage(outputFile, stg, DisableStruct)
        Next
        For i As Integer = 0 To buildings.Count - 1
            outputFile.WriteLine("//*// Building " & buildings(i).tag)
            buildings(i).recordStage(outputFile, stg, DisableStruct)
        Next

        ' estimate Body forces 
        Dim fromStage(soilElements.Count - 1) As Boolean
        Dim soilat(soilElements.Count - 1) As Integer
        Me.Update3DFEMmesh_soilzones(fromStage, soilat, stg)


        outputFile.WriteLine("//*// Soil medium Body Weight")

        For i As Integer = 0 To soilElements.Count - 1
            If soilElements(i).Active(stg) Then
                ' When fromStage is set, the body load is built from the unit weight gt of soil
                ' soilat(i), scaled by ConvG and pointing in the negative z direction. Otherwise
                ' the element writes its own default body load.
                If fromStage(i) Then
                    soilElements(i).recordBodyLoad(outputFile, New Double() {0.0, 0.0, -project.Soils(soilat(i)).gt * project.GeneralInfo.ConvG})
                Else
                    soilElements(i).recordBodyLoad(outputFile)
                End If
            End If
        Next

        outputFile.WriteLine("//*// Soil zones")
        ' Soil zones are written after the body loads, so their lines follow them in the file.
        For i As Integer = 0 To soilzones.Count - 1
            soilzones(i).recordStage(outputFile, stg, DisableStruct)
        Next

    End Sub
    ''' <summary>
    ''' Overwrites constraints.txt with lines of the form "id fx fy fz", using 0 or 1 flags for the
    ''' x, y and z directions. Only three-degree-of-freedom soil nodes on the box sides or bottom
    ''' are written.
    ''' </summary>
    Public Sub exportConstraints(ByVal dir)
        Dim constfile As String = dir & "\constraints.txt"
        Dim i As Integer
        Using stageFile As New System.IO.StreamWriter(constfile)

            For i = 0 To soilNodes.Count - 1
                ' Nodes with any other degree-of-freedom count are left out of the file.
                If soilNodes(i).Ndof = 3 Then
                    ' A node on an x face gets x flagged. If it is also on a y face (a vertical
                    ' edge), y is flagged too. Any node with z = boxZi gets all three flags. For
                    ' example, a node at x = boxXf, mid y and above the bottom gives "id 1 0 0".
                    If (soilNodes(i).x = boxXi) Or (soilNodes(i).x = boxXf) Then
                        If (soilNodes(i).y = boxYi) Or (soilNodes(i).y = boxYf) Then
                            If soilNodes(i).z = boxZi Then
                                stageFile.WriteLine(soilNodes(i).id & " " & 1 & " " & 1 & " " & 1)
                            Else
                                stageFile.WriteLine(soilNodes(i).id & " " & 1 & " " & 1 & " " & 0)
                            End If
                        Else
                            If soilNodes(i).z = boxZi Then
                                stageFile.WriteLine(soilNodes(i).id & " " & 1 & " " & 1 & " " & 1)
                            Else
                                stageFile.WriteLine(soilNodes(i).id & " " & 1 & " " & 0 & " " & 0)
                            End If
                        End If
                    ElseIf (soilNodes(i).y = boxYi) Or (soilNodes(i).y = boxYf) Then
                        If soilNodes(i).z = boxZi Then
                            stageFile.WriteLine(soilNodes(i).id & " " & 1 & " " & 1 & " " & 1)
                        Else
                            stageFile.WriteLine(soilNodes(i).id & " " & 0 & " " & 1 & " " & 0)
                        End If
                    Else
                        ' Nodes inside the box in plan are written only when they lie on the
                        ' bottom, with all three flags set. The top and interior nodes get no
                        ' line.
                        If soilNodes(i).z = boxZi Then
                            stageFile.WriteLine(soilNodes(i).id & " " & 1 & " " & 1 & " " & 1)
                        End If
                    End If
                End If
            Next
        End Using
    End Sub
End Class
End Namespace
