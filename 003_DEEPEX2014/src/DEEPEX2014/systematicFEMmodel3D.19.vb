' Builds the 3D finite-element run around an external engine. RecordModel_OS writes
' FEM3D\model.tcl as an OpenSees script with soil, ballast, walls, slabs, loads and per-stage
' excavation. RunAnalysis then launches FEMengine.exe on the same FEM3D folder and records in
' IsCalculated which stages finished. readResults uses those flags to load a stage's displacement,
' yield and stress files into the soil and structural members, then aggregates beam and shell
' results. PassGlobalResults folds the aggregated extremes into the running GlobalMaxMin envelope.
Imports System.IO
Namespace DEEPEX2014
Partial Class systematicFEMmodel3D




    ''' <summary>
    ''' Writes the Tcl script in two phases: a 3-DOF soil and ballast model solved once, then one
    ''' block per stage on a 6-DOF builder that removes inactive soil, adds shells and loads in
    ''' stage 0, analyses, and dumps soil node displacements.
    ''' </summary>
    Public Sub RecordModel_OS()

        Dim directory As String = FEMsolutionsDirectory + "FEM3D"
        CreateDeleteDirectory()
        Dim filename As String = directory + "\model.tcl"
        Using writer As New StreamWriter(filename)
            'OpenSees.MODEL_3D
            writer.WriteLine("model BasicBuilder -ndm 3 -ndf 3 ")

            ' Material tag i is built from Soils(i), starting at 1, so Soils(0) never gets a
            ' material; elements below use matId + 1, so matId k points to Soils(k + 1).
            For i As Integer = 1 To project.Soils.Count - 1 'OpenSees.MATERIALS
                writer.WriteLine("nDMaterial ElasticIsotropic " & i & " " & project.Soils(i).E & " " & project.Soils(i).v)
            Next

            For i As Integer = 0 To soilNodes.Count - 1 'OpenSees.NODES
                writer.WriteLine("node " & soilNodes(i).id & " " & soilNodes(i).x & " " & soilNodes(i).y & " " & soilNodes(i).z)
            Next

            ' Only 3-DOF nodes get fixities, each restraining the displacement normal to the box
            ' faces it lies on. For example, a node on x = boxXi, with y inside the box and z
            ' above boxZi, gets "fix id 1 0 0", while every node on the base z = boxZi is fully
            ' fixed.
            For i As Integer = 0 To soilNodes.Count - 1 'OpenSees.FIXNODES
                If soilNodes(i).Ndof = 3 Then
                    If soilNodes(i).x = boxXi Or soilNodes(i).x = boxXf Then
                        If soilNodes(i).y = boxYi Or soilNodes(i).y = boxYf Then
                            If soilNodes(i).z = boxZi Then
                                writer.WriteLine("fix " & soilNodes(i).id & " " & 1 & " " & 1 & " " & 1)
                            Else
                                writer.WriteLine("fix " & soilNodes(i).id & " " & 1 & " " & 1 & " " & 0)
                            End If

                        Else
                            If soilNodes(i).z = boxZi Then
                                writer.WriteLine("fix " & soilNodes(i).id & " " & 1 & " " & 1 & " " & 1)
                            Else
                                writer.WriteLine("fix " & soilNodes(i).id & " " & 1 & " " & 0 & " " & 0)
                            End If

                        End If
                    Else
                        If soilNodes(i).y = boxYi Or soilNodes(i).y = boxYf Then
                            If soilNodes(i).z = boxZi Then
                                writer.WriteLine("fix " & soilNodes(i).id & " " & 1 & " " & 1 & " " & 1)
                            Else
                                writer.WriteLine("fix " & soilNodes(i).id & " " & 0 & " " & 1 & " " & 0)
                            End If
                        Else
                            ' An interior node above the base gets no fix line at all and stays
                            ' free in all three directions.
                            If soilNodes(i).z = boxZi Then
                                writer.WriteLine("fix " & soilNodes(i).id & " " & 1 & " " & 1 & " " & 1)
                            End If
                        End If
                    End If
                End If
            Next
            ' Each line lists the ten node ids, the material tag matId + 1, then 0, 0 and the
            ' element's wz; node order N1..N10 is written exactly as stored.
            For i As Integer = 0 To soilElements.Count - 1 'OpenSees.MODEL_SOIL
                writer.WriteLine("element TenNodeTetrahedron " & soilElements(i).eleId & " " & soilElements(i).N1.id & " " & soilElements(i).N2.id &
                                 " " & soilElements(i).N3.id & " " & soilElements(i).N4.id & " " & soilElements(i).N5.id &
                                 " " & soilElements(i).N6.id & " " & soilElements(i).N7.id & " " & soilElements(i).N8.id &
                                 " " & soilElements(i).N9.id & " " & soilElements(i).N10.id & " " & soilElements(i).matId + 1 & " " & 0 & " " & 0 & " " & soilElements(i).wz)
            Next

            ' The marker line is written only when tracks exist and separates the ballast block in
            ' the script.
            If TrainTracks.Count > 0 Then writer.WriteLine("###BALLAST~~~~")

            For n As Integer = 0 To TrainTracks.Count - 1 'model train tracks
                For i As Integer = 0 To TrainTracks(n).BallastElements.Count - 1 'OpenSees.MODEL_SOIL
                    writer.WriteLine("element TenNodeTetrahedron " & TrainTracks(n).BallastElements(i).eleId & " " & TrainTracks(n).BallastElements(i).N1.id & " " & TrainTracks(n).BallastElements(i).N2.id &
                                     " " & TrainTracks(n).BallastElements(i).N3.id & " " & TrainTracks(n).BallastElements(i).N4.id & " " & TrainTracks(n).BallastElements(i).N5.id &
                                     " " & TrainTracks(n).BallastElements(i).N6.id & " " & TrainTracks(n).BallastElements(i).N7.id & " " & TrainTracks(n).BallastElements(i).N8.id &
                                     " " & TrainTracks(n).BallastElements(i).N9.id & " " & TrainTracks(n).BallastElements(i).N10.id & " " & TrainTracks(n).BallastElements(i).matId + 1 & " " & 0 & " " & 0 & " " & TrainTracks(n).BallastElements(i).wz)
                Next
                ' BallastInterface_Ballast holds indices into BallastNodes, while
                ' BallastInterface_Subsoil holds the nodes themselves; entry i of each forms one
                ' pair tied in all three translations. The subsoil list must therefore be at least
                ' as long as the ballast list.
                For i As Integer = 0 To TrainTracks(n).BallastInterface_Ballast.Count - 1
                    writer.WriteLine(
                        "equalDOF " & TrainTracks(n).BallastNodes(TrainTracks(n).BallastInterface_Ballast(i)).id & " " & TrainTracks(n).BallastInterface_Subsoil(i).id & " 1 2 3 ")
                Next
            Next

            ' This convergence test applies to the single initial analysis below; each stage later
            ' writes its own test.
            writer.WriteLine(" test RelativeNormUnbalance 5.e-3 500 1;")

            writer.WriteLine("constraints Transformation")
            writer.WriteLine("numberer RCM")
            writer.WriteLine("system SparseGeneral")
            writer.WriteLine("algorithm KrylovNewton")
            writer.WriteLine("integrator LoadControl 1")
            writer.WriteLine("analysis Static")
            writer.WriteLine("set ok [analyze 1]")
            If soilNodes.Count > 0 Then
                writer.WriteLine("set Disp  [ open ""dispSoilFEM0.txt"" w+]")
                ' The loop covers every integer id from the first node's id to the last node's id,
                ' so for ids 1 and 500 it asks for nodes 1 to 500 in id order, not in list order.
                writer.WriteLine("for {set i " & soilNodes(0).id & "} {$i < " & soilNodes.Last.id + 1 & "} {incr i} {")
                writer.WriteLine("puts $Disp [nodeDisp $i]")
                writer.WriteLine("}")
                writer.WriteLine("close $Disp")
            End If

            ' Switching to 6 DOF lets the shells added in stage 0 carry rotations; soil nodes
            ' created earlier keep their 3 DOF.
            writer.WriteLine("model BasicBuilder -ndm 3 -ndf 6 ")
            ' Stages run 0 to Nstages inclusive, and stage St writes dispSoilFEM(St+1).txt, after
            ' the initial file 0.
            For St As Integer = 0 To Nstages
                ' Stage 0 uses a tolerance of 1, far looser than the 1.e-3 of the later stages.
                If St = 0 Then
                    writer.WriteLine(" test RelativeNormUnbalance 1 500 1;") 'OpenSees.SOLVER
                Else
                    writer.WriteLine(" test RelativeNormUnbalance 1.e-3 500 1;") 'OpenSees.SOLVER
                End If

                ' Inactive elements are removed before inactive nodes, so no element left in the
                ' model still refers to a removed node.
                For i As Integer = 0 To soilElements.Count - 1 'OpenSees.EXCAVATION
                    If soilElements(i).Active(St) = False Then writer.WriteLine("remove element " & soilElements(i).eleId)
                Next
                For i As Integer = 0 To soilNodes.Count - 1
                    If soilNodes(i).Active(St) = False Then writer.WriteLine("remove node " & soilNodes(i).id)
                Next
                For i As Integer = 0 To walls.Count - 1 'OpenSees.MODEL_SHELLS
                    ' Walls and foundation slabs are written only in stage 0, so every later stage
                    ' inherits them unchanged.
                    If St = 0 Then walls(i).recordopensees(writer, St)
                Next
                For i As Integer = 0 To foundations.Count - 1 'OpenSees.MODEL_SHELLS
                    If St = 0 Then foundations(i).slab.recordopensees(writer, St)
                Next

                ' Each stage opens a pattern with tag 1, but foundation loads go in only at stage
                ' 0; later patterns are empty.
                writer.WriteLine(" pattern Plain 1 Linear { ") 'OpenSees.LOADS
                For i As Integer = 0 To foundations.Count - 1 'OpenSees.MODEL_SHELLS
                    If St = 0 Then foundations(i).slab.recordLoadsOpensees(writer, St)
                Next
                writer.WriteLine("}") 'end loadcase

                writer.WriteLine("set ok [analyze 1]")
                writer.WriteLine("set Disp  [ open ""dispSoilFEM" & St + 1 & ".txt"" w+]")
                ' One row per soil node in soilNodes order, with "0 0 0" for inactive nodes, so
                ' every stage file has the same row count and row i always belongs to
                ' soilNodes(i).
                For i As Integer = 0 To soilNodes.Count - 1
                    If soilNodes(i).Active(St) Then
                        writer.WriteLine("puts $Disp [nodeDisp " & soilNodes(i).id & "]")
                    Else
                        writer.WriteLine("puts $Disp "" 0 0 0 """)
                    End If
                Next
                writer.WriteLine("close $Disp")
            Next

        End Using

    End Sub



    ''' <summary>
    ''' Runs FEMengine.exe to completion on the FEM3D folder and then marks finished stages in
    ''' IsCalculated. None of the ByRef flags are changed here.
    ''' </summary>
    Public Sub RunAnalysis(ByRef onlyflow As Boolean, ByRef continueAnalysis As Boolean, ByRef hidePrompt As Boolean)


        Dim inputfile As String = FEMsolutionsDirectory + "FEM3D\model"
        Dim outputFolder As String = FEMsolutionsDirectory + "FEM3D\"
        Dim resultsfolder As String = FEMsolutionsDirectory + "FEM3D\results"

        Dim engineDir As String = project.DesignSections(0).FEMgetEngineFolder

        ' n1 and n2 are always passed as 0.
        Dim n1, n2 As Integer
        n1 = 0
        n2 = 0

        Dim PsiStartInfo As New System.Diagnostics.ProcessStartInfo()
        PsiStartInfo.FileName = (engineDir + "FEMengine.exe").Replace("\"c, IO.Path.DirectorySeparatorChar) ' as systematicInteractor.RunAnalysis: under Mono a "\" in the path moves the engine's folder
        ' onlyflow takes precedence, and continueAnalysis is ignored whenever it is set.
        If onlyflow Then
            PsiStartInfo.Arguments = """" & inputfile & """ """ & resultsfolder & """ " & n1 & " " & n2 & " runOnlyFlow "
        Else
            If continueAnalysis = True Then
                ' With IsCalculated(0) and (1) True and (2) False, startStage becomes 3 and the
                ' engine gets "RunFromStage 2". If every stage is already calculated, startStage
                ' stays 0 and the argument is -1.
                Dim startStage As Integer = 0
                ' The first stage not calculated: RunFromStage gets its index, as in the 2D model.
                For i As Integer = 0 To Nstages
                    If IsCalculated(i) = False Then
                        startStage = i + 1
                        Exit For
                    End If
                Next
                PsiStartInfo.Arguments = """" & inputfile & """ """ & resultsfolder & """ " & n1 & " " & n2 & " RunFromStage " & startStage - 1
            Else
                PsiStartInfo.Arguments = """" & inputfile & """ """ & resultsfolder & """ " & n1 & " " & n2
            End If
        End If
        ' The trailing backslash is trimmed, so the working directory is the FEM3D folder itself.
        PsiStartInfo.WorkingDirectory = outputFolder.TrimEnd("\"c)
        If hidePrompt Then
            PsiStartInfo.WindowStyle = ProcessWindowStyle.Hidden
        Else
            PsiStartInfo.WindowStyle = ProcessWindowStyle.Normal
        End If


        Dim PsiPro As Process
        PsiPro = System.Diagnostics.Process.Start(PsiStartInfo)
        ' The call blocks the caller until the engine process ends; nothing else is read from the
        ' engine before that.
        PsiPro.WaitForExit()
        Dim exitcode As Integer
        exitcode = PsiPro.ExitCode << 24 >> 24 ' the engine's code, read back as the signed byte a process status is on Linux (its -1 arrives as 255)
        PsiPro.Dispose()


        ' -1 marks all stages 0..Nstages. Any other code k marks stages 0..k-2: 4 marks stages 0,
        ' 1 and 2, while 0 or 1 marks none. Flags are only ever set to True here, never cleared.
        If exitcode = -1 Then
            For i As Integer = 0 To Nstages
                IsCalculated(i) = True
            Next
        Else
            For i As Integer = 0 To exitcode - 2
                IsCalculated(i) = True
            Next
        End If
    End Sub
    ''' <summary>
    ''' Loads one stage's results. The soil-level imports always run, and member imports, line
    ''' results and damage checks run only for a calculated stage. Beam and shell aggregation runs
    ''' last in every case.
    ''' </summary>
    Friend Sub readResults(ByRef stgID As Integer)

        Dim StartFromStageSubtraction As Integer = 0
        ' With IgnoreGF_localProperties set, every file index is shifted down by one, so stage 3
        ' reads the results numbered for stage 2.
        If IgnoreGF_localProperties = True Then StartFromStageSubtraction = 1
        importDisplacement(stgID - StartFromStageSubtraction)
        importsoilDisplacement(stgID - StartFromStageSubtraction)

        importSoilYielded(stgID - StartFromStageSubtraction)


        ' Rows 0..NumberofElements and columns 0..33; readStress fills rows by file line order,
        ' and rows for deactivated elements stay zero.
        Dim stresses(NumberofElements, 33) As Double
        readStress(stresses, stgID - StartFromStageSubtraction)
        importsoilStress(stresses, stgID - StartFromStageSubtraction)
        ' The IsCalculated check uses the unshifted stgID, while the imports inside use the
        ' shifted index.
        If IsCalculated(stgID) Then
            For i As Integer = 0 To walls.Count - 1
                walls(i).Import(stresses, stgID - StartFromStageSubtraction)
            Next
            For i As Integer = 0 To walers.Count - 1
                walers(i).Import(stresses, stgID - StartFromStageSubtraction)
            Next
            For i As Integer = 0 To struts.Count - 1
                struts(i).Import(stresses, stgID - StartFromStageSubtraction)
            Next
            For i As Integer = 0 To slabs.Count - 1
                slabs(i).Import(stresses, stgID - StartFromStageSubtraction)
            Next
            For i As Integer = 0 To Anchors.Count - 1
                Anchors(i).Import(stresses, stgID - StartFromStageSubtraction)
            Next
            For i As Integer = 0 To Tiebacks.Count - 1
                Tiebacks(i).Import(stresses, stgID - StartFromStageSubtraction)
            Next
            For i As Integer = 0 To Wallpiles.Count - 1
                Wallpiles(i).Import(stresses, stgID - StartFromStageSubtraction)
            Next
            For i As Integer = 0 To foundations.Count - 1
                foundations(i).Import(stresses, stgID - StartFromStageSubtraction)
            Next
            For i As Integer = 0 To piles.Count - 1
                piles(i).Import(stresses, stgID - StartFromStageSubtraction)
            Next
            For i As Integer = 0 To TunnelLinings.Count - 1
                TunnelLinings(i).Import(stresses, stgID - StartFromStageSubtraction)
            Next
            For i As Integer = 0 To Bolts.Count - 1
                Bolts(i).Import(stresses, stgID - StartFromStageSubtraction)
            Next
            For i As Integer = 0 To buildings.Count - 1
                buildings(i).Import(stresses, stgID - StartFromStageSubtraction)
            Next

            ReadLineResults3D(stgID, soilElements)

            For Each Building In project.Buildings
                If Building.DamageAnalysisMode >= 3 Then
                    ' The stage index is clamped to the last entry of IsActive, so with entries
                    ' 0..3 and stgID 5 the building's stage 3 state decides.
                    If Building.IsActive(Math.Min(Building.IsActive.GetUpperBound(0), stgID)) Then
                        GetDdisplacement_BuildingWallResults(Building, stgID, soilElements)
                    End If
                End If
            Next

            For Each [Structure] In project.ExtrudedStructures
                If [Structure].DamageAnalysisMode >= 3 Then
                    ' Unlike buildings, this index is not clamped, so IsActive must have an entry
                    ' for stgID.
                    If [Structure].IsActive(stgID) Then
                        ' Any exception from one structure is discarded, so the remaining
                        ' structures and the aggregation below still run.
                        Try
                            GetDdisplacement_ExtrudedStructureWallResults([Structure], stgID, soilElements)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Next
        End If

        AggragateBeamResults()
        AggragateShellResults()

    End Sub

    ''' <summary>
    ''' Reads OUTstress(stgid+1).txt from the results folder, exactly NumberofElements + 1 lines,
    ''' line i going to row i - 1.
    ''' </summary>
    Friend Sub readStress(ByRef stresses(,) As Double, ByRef stgid As Integer)
        Dim infile = FEMsolutionsDirectory + "FEM3D/results/OUTstress" & stgid + 1 & ".txt"
        Using inreader As StreamReader = New StreamReader(infile)
            Dim dline() As String
            For i As Integer = 1 To NumberofElements + 1
                ' Fields may be split by any run of spaces or tabs. Each line needs at least two
                ' fields for the "deactivate" check.
                dline = inreader.ReadLine().Split(New String() {" ", vbTab}, System.StringSplitOptions.RemoveEmptyEntries)
                ' The engine writes "id deactivate" for an element switched off in the stage (an
                ' excavated soil element): its row stays zero.
                If dline(1) = "deactivate" Then Continue For
                ' Only as many columns as the line has fields are written, and the rest keep their
                ' previous values. A line with more than 34 fields would exceed the array's column
                ' bound.
                For j = 0 To dline.GetUpperBound(0)
                    stresses(i - 1, j) = CDbl(dline(j))
                Next
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Widens GlobalMaxMin with the current soil displacement extremes and shell moment and
    ''' displacement extremes, so calling it once per stage builds an envelope over the stages.
    ''' </summary>
    Friend Sub PassGlobalResults(ByRef MyN As Integer, Optional ExitOnReset As Boolean = False)
        ' MyN = 0 restarts the envelope through Reset. ExitOnReset then returns before any current
        ' values are folded in.
        If MyN = 0 Then
            GlobalMaxMin.Reset()
            If ExitOnReset Then Exit Sub
        End If
        ' Each maximum only grows and each minimum only shrinks, so a later call can never narrow
        ' an extreme recorded earlier.
        With GlobalMaxMin
            .Dxmax = Math.Max(.Dxmax, SoilResults.Dxmax)
            .Dxmin = Math.Min(.Dxmin, SoilResults.Dxmin)
            .Dymax = Math.Max(.Dymax, SoilResults.Dymax)
            .Dymin = Math.Min(.Dymin, SoilResults.Dymin)
            .Dzmax = Math.Max(.Dzmax, SoilResults.Dzmax)
            .Dzmin = Math.Min(.Dzmin, SoilResults.Dzmin)
            .M11max = Math.Max(.M11max, ShellResultsCoordinator.m11max)
            .M11min = Math.Min(.M11min, ShellResultsCoordinator.m11min)
            .M22max = Math.Max(.M22max, ShellResultsCoordinator.m22max)
            .M22min = Math.Min(.M22min, ShellResultsCoordinator.m22min)
            .Dxmax_WALL = Math.Max(.Dxmax_WALL, ShellResultsCoordinator.Dxmax)
            .Dxmin_WALL = Math.Min(.Dxmin_WALL, ShellResultsCoordinator.Dxmin)
            .Dymax_WALL = Math.Max(.Dymax_WALL, ShellResultsCoordinator.Dymax)
            .Dymin_WALL = Math.Min(.Dymin_WALL, ShellResultsCoordinator.Dymin)


        End With


    End Sub


End Class
End Namespace
