' Turns stage and wall geometry into a finite-element soil mesh and gives per-stage load factors
' for buildings and moment loads. createMesh builds gmsh input, runs gmsh.exe and reads back
' points and triangles, which the mesh, the gravity walls and the heel blocks then adjust.
' CreateSoilElementsAndNodes turns those into six-node soil elements in the shared Nodes and
' SoilElements lists, renumbers the nodes by ascending y, then doubles up nodes inside sheet pile
' walls for interfaces. The renumbering must come before the interface nodes are appended, because
' it assumes every node id equals its position plus one. RecordModel runs the warnings check, then
' each record and export step, in a fixed order.
Namespace DEEPEX2014
Partial Friend Class systematicInteractor

    ''' <summary>
    ''' Gives one factor per stage, using staging 0 for every stage. With the Paratie or FEM global
    ''' multiplier switched on, F_DriveEarth is passed as the multiplier; otherwise the flag stays
    ''' False and the multiplier stays 1.0.
    ''' </summary>
    Public Function LoadFactorsBuildings(ByRef b As MOD_Buildings.Building, ByRef indx As Integer, ByRef tempUserCodes As List(Of MOD_SoilCodes.General_SoilCode)) As List(Of Double)
        Dim LoadFactors As New List(Of Double)
        Dim YesForm As Integer = 0
        ' The upper bound is inclusive, so the list holds GetNumberOfStages() + 1 entries, and
        ' tempUserCodes needs at least that many.
        For S = 0 To DS.GetNumberOfStages()
            Dim HandlingGlobalMultiplier As Boolean = False
            Dim GlobalMultiplier As Double = 1.0
            If tempUserCodes(S).S(0).UseGlobalMultiplierInParatie Or tempUserCodes(S).S(0).FEM_GlobalMultiplierMode > 0 Then
                HandlingGlobalMultiplier = True
                GlobalMultiplier = tempUserCodes(S).S(0).F_DriveEarth
            End If
            LoadFactors.Add(MOD_LoadCombinations.LoadFactor_Building(S, b, indx, DS, DS.Staging(YesForm).S(S), tempUserCodes(S), 0, "", DS.Staging(YesForm).S(S).DR_Side, HandlingGlobalMultiplier, GlobalMultiplier))
        Next
        Return LoadFactors
    End Function

    ''' <summary>
    ''' Unlike the building factors, the count here follows tempUserCodes rather than the stage
    ''' count.
    ''' </summary>
    Public Function LoadFactorsMomentLoad(ByRef L As MOD_PARATIE.MomentLoad, ByRef tempUserCodes As List(Of MOD_SoilCodes.General_SoilCode)) As List(Of Double)
        Dim LoadFactors As New List(Of Double)
        For S = 0 To tempUserCodes.Count - 1 'Because the moment load may not be a real moment load.  Sometimes they are point loads with 0 moment arm.  This logic will not be perfect but you should probably not be picking point loads.
            LoadFactors.Add(L.ReturnLoadFactor(MOD_ModelOptimizer.iDSThreader, tempUserCodes(S).S(0), True))
        Next
        Return LoadFactors
    End Function


    ''' <summary>
    ''' Densifies a surface in place by inserting evenly spaced points into any segment longer than
    ''' 1.8 * DX. yL is linearly interpolated, and yR gets that same value. Example: x 0 to 10 with
    ''' DX 2 gives CInt(5) = 5 divisions, inserting x = 2, 4, 6, 8. A segment 0 to 3 is left alone,
    ''' since 3 is not above 3.6.
    ''' </summary>
    Public Sub SplitStageSurfaceX(ByRef S As FEsurfaces, ByRef DX As Double, ByRef XnoCross As List(Of Double))
        Dim i As Integer
        Dim j As Integer
        Dim dy1 As Double
        Dim count As Integer
        i = 0
        ' S.x.Count is read again on every pass, so the bound grows as points are inserted.
        Do While i <= S.x.Count - 2
            If XnoCross IsNot Nothing Then
                For j = 0 To XnoCross.Count - 1
                    ' A segment whose closed range [x(i), x(i+1)] holds any XnoCross value is
                    ' never split.
                    If XnoCross(j) >= S.x(i) And XnoCross(j) <= S.x(i + 1) Then
                        i = i + 1
                        GoTo loopContinue '  Crosses another surface so cant move on
                    End If
                Next
            End If


            ' Segments where x does not increase fail this test and are stepped over unchanged.
            If S.x(i + 1) > S.x(i) + DX * 1.8 Then
                ' CInt rounds half to even, so a 0 to 5 segment with DX 2 gives 2 divisions, not
                ' 3.
                Dim divisions As Integer = CInt((S.x(i + 1) - S.x(i)) / DX)
                Dim x2 As Double = S.x(i + 1)
                Dim x1 As Double = S.x(i)
                Dim y2 As Double = S.yL(i + 1)
                Dim y1 As Double = S.yL(i)
                If divisions > 0 Then
                    For count = 1 To divisions - 1
                        Dim newx As Double
                        newx = S.x(i) + count * (x2 - x1) / divisions
                        dy1 = y2 - y1
                        Dim newY As Double
                        newY = S.yL(i) + count * dy1 / divisions
                        S.x.Insert(i + count, newx)
                        S.yL.Insert(i + count, newY)
                        S.yR.Insert(i + count, newY)
                    Next
                    ' Skipping divisions steps i onto the old end point, which now sits at i +
                    ' divisions, so no new point is tested again.
                    i = i + divisions
                End If
            Else
                i = i + 1
            End If
loopContinue:
        Loop
    End Sub

    Public Sub RecordModel(ByVal Dir)
        Runwarnings()
        recordNodes(Dir)
        recordElements(Dir)
        exportConstraints(Dir)
        recordMaterials(Dir)
        recordStages(Dir)
        recordFlowStages(Dir)
        recordLoads(Dir)
        recordTimeHistories(Dir)

    End Sub

    ''' <summary>
    ''' Walks stages 0 to Nstages - 1 and returns as soon as a stage has water plugged on the right
    ''' or the left.
    ''' </summary>
    Public Sub Runwarnings()
        For S = 0 To Me.Nstages - 1
            If Me.DS.Stages(S).WaterIsPluggedRight Then
                Return
            End If
            If Me.DS.Stages(S).WaterIsPluggedLeft Then
                Return
            End If
        Next
    End Sub
    ''' <summary>
    ''' Only ever raises top, to at least the highest y of any gravity wall point.
    ''' </summary>
    Public Sub adjustTopmesh()
        For i = 0 To gravitywalls.Count - 1
            For j = 0 To gravitywalls(i).y.Count - 1
                top = Math.Max(top, gravitywalls(i).y(j))
            Next
        Next
    End Sub
    ''' <summary>
    ''' Returns the meshGMSH object. Its input is built from meshDir and lsoil before gmsh runs, and
    ''' the adjustments then run in order: the mesh first, then each gravity wall, then each heel
    ''' block, all on the same node and triangle lists.
    ''' </summary>
    Public Function createMesh(ByRef meshDir As String) 'Sometimes you want to know what soil your at when creating a mesh and that basically needs an interactor so your returning a value 
        Dim Mesh As meshGMSH = GMSHextractMeshInput(meshDir, lsoil)

        GMSHgenerateMesh(meshDir)
        Dim Mnodes As New List(Of MeshNode)
        Dim Mtriangles As New List(Of meshTriangle)
        Mesh.ReadMesh(meshDir, Mnodes, Mtriangles)
        Mesh.AdjustMesh(Mnodes, Mtriangles, gravitywalls, heelblocks)
        Dim i As Integer

        For i = 0 To gravitywalls.Count - 1
            gravitywalls(i).AdjustMesh(Mnodes, Mtriangles)
        Next

        For i = 0 To heelblocks.Count - 1
            heelblocks(i).AdjustMesh(Mnodes, Mtriangles)
        Next

        Return Mesh
    End Function

    Public Sub GMSHgenerateMesh(ByRef meshDir As String)

        ' gmsh is run with meshDir as its working directory, so the relative names MeshInput.geo
        ' and MeshOutput.msh resolve inside that folder.
        Dim startInfo As ProcessStartInfo = New ProcessStartInfo()
        startInfo.FileName = meshDir & "\gmsh.exe"

        startInfo.Arguments = "MeshInput.geo -2 -o MeshOutput.msh -2"   'There was a bug with a building in 3d where meshing was failing.
        'adding in the -2 made a meshing mistake in gmsh but not there.  I don't know why using a different code base would cause a mesh problem.  but this fixes it
        startInfo.WorkingDirectory = meshDir.TrimEnd("\"c)

        startInfo.WindowStyle = ProcessWindowStyle.Normal
        Dim exeProcess As Process = Process.Start(startInfo)
        ' Blocks until gmsh finishes. ExitCode is read before Dispose, because it cannot be read
        ' after the process object is released.
        exeProcess.WaitForExit()
        Dim i As Integer = exeProcess.ExitCode
        exeProcess.Dispose()
        If i <> 0 Then
            Throw New Exception("gmsh exited with code " & i & " while meshing")
        End If
    End Sub

    ''' <summary>
    ''' Merges all stage surfaces into one top surface. Distinct x values (exact equality) are
    ''' sorted, and at each x the highest left (side 0) and right (side 1) y over all surfaces is
    ''' kept, floored at -10000. Example: surfaces giving y 2 and 3 at x = 5 yield 3.
    ''' </summary>
    Public Function CalculateTopSurface() As FEsurfaces
        Dim T As New FEsurfaces  'Global FEM Top Surface
        Dim AllXcoordinates As New List(Of Double)
        For i = 0 To Me.StageSurfaces.Count - 1
            For j = 0 To Me.StageSurfaces(i).x.Count - 1
                Dim xcood As Double = Me.StageSurfaces(i).x(j)
                Dim found As Boolean = True
                For k = 0 To AllXcoordinates.Count - 1
                    If xcood = AllXcoordinates(k) Then
                        found = False
                        Exit For
                    End If
                Next
                If found Then
                    AllXcoordinates.Add(xcood)
                End If
            Next
        Next
        AllXcoordinates.Sort()
        For i = 0 To AllXcoordinates.Count - 1
            Dim xvalue As Double = AllXcoordinates(i)
            Dim LeftYvalue As Double = -10000
            Dim RightYvalue As Double = -10000
            For j = 0 To Me.StageSurfaces.Count - 1
                LeftYvalue = Math.Max(LeftYvalue, Me.StageSurfaces(j).getY(AllXcoordinates(i), 0))
                RightYvalue = Math.Max(RightYvalue, Me.StageSurfaces(j).getY(AllXcoordinates(i), 1))
            Next
            T.addPoint(xvalue, LeftYvalue, RightYvalue)
        Next
        Return T
    End Function

    Public Function getgravitywallsurfaces()
        Dim gravitywallSurfaces As New List(Of FEsurfaces)
        For i = 0 To gravitywalls.Count - 1
            Dim S As New FEsurfaces
            For j = 0 To gravitywalls(i).x.Count - 2
                If gravitywalls(i).x(j + 1) > gravitywalls(i).x(j) Then

                ElseIf gravitywalls(i).x(j + 1) > gravitywalls(i).x(j) Then

                Else

                End If
            Next
        Next
        Return gravitywallSurfaces
    End Function

    ''' <summary>
    ''' Finds the highest y over the stage surfaces' yL and yR and the gravity wall points, then
    ''' lifts it by 10% of its distance to bottom. Example: top 10, bottom -40 gives 10 + 0.1 * 50 =
    ''' 15.
    ''' </summary>
    Public Function getTopSurface()
        Dim j As Integer
        Dim TopY As Double = -10000000.0
        For i = 0 To StageSurfaces.Count - 1
            ' yR is indexed with yL's count, so each surface needs yL and yR of the same length.
            For j = 0 To StageSurfaces(i).yL.Count - 1
                TopY = Math.Max(StageSurfaces(i).yL(j), TopY)
                TopY = Math.Max(StageSurfaces(i).yR(j), TopY)
            Next
        Next
        For i = 0 To gravitywalls.Count - 1
            For j = 0 To gravitywalls(i).y.Count - 1
                TopY = Math.Max(gravitywalls(i).y(j), TopY)
            Next
        Next
        TopY += 0.1 * Math.Abs(bottom - TopY)
        Return TopY
    End Function

    ''' <summary>
    ''' Appends one node per gmsh point with ids i + 1, then builds a six-node triangle per gmsh
    ''' triangle. Ids match list positions only if Nodes is empty on entry.
    ''' </summary>
    Public Sub createQuadTriangleMesh(ByRef Mesh As meshGMSH)

        Dim SoilNodeList As New List(Of FENode)
        For i = 0 To Mesh.meshpoints.Count - 1
            Nodes.Add(New FENode(i + 1, Mesh.meshpoints(i).x, Mesh.meshpoints(i).y, 2))
        Next
        ' SoilNodeNum serves as the running id counter for midside nodes; GetExistingNodeId
        ' advances it by reference.
        SoilNodeNum = Nodes.Count
        Dim n1 As Integer
        Dim n2 As Integer
        Dim n3 As Integer
        Dim new4node As Integer
        Dim new5node As Integer
        Dim new6node As Integer

        For i = 0 To Mesh.meshtriangles.Count - 1
            Try
                ' gmsh node numbers are 1-based, so one is subtracted to index Nodes.
                n1 = Mesh.meshtriangles(i).node1 - 1
                n2 = Mesh.meshtriangles(i).node2 - 1
                n3 = Mesh.meshtriangles(i).node3 - 1
                ' Midside nodes are looked up by rounded coordinates, so two triangles sharing an
                ' edge share one midside node. The returned 1-based id minus one is its position
                ' in Nodes, because new ids continue from Nodes.Count.
                new4node = GetExistingNodeId(Me.Nodes, SoilNodeList, (Nodes(n1).x + Nodes(n2).x) / 2, (Nodes(n1).y + Nodes(n2).y) / 2, SoilNodeNum) - 1
                new5node = GetExistingNodeId(Me.Nodes, SoilNodeList, (Nodes(n2).x + Nodes(n3).x) / 2, (Nodes(n2).y + Nodes(n3).y) / 2, SoilNodeNum) - 1
                new6node = GetExistingNodeId(Me.Nodes, SoilNodeList, (Nodes(n3).x + Nodes(n1).x) / 2, (Nodes(n3).y + Nodes(n1).y) / 2, SoilNodeNum) - 1
            Catch ex As Exception

            End Try
            Try

                Dim Xcord As Double = (Nodes(n1).x + Nodes(n2).x + Nodes(n3).x) / 3
                Dim ycord As Double = (Nodes(n1).y + Nodes(n2).y + Nodes(n3).y) / 3
                Dim SoilIndex As Integer


                ' The soil at the centroid comes from the first stage, in stage order, that
                ' returns an index above -1.
                For iStage = 0 To Nstages - 1
                    SoilIndex = SoilIndexAt_XYZ(iStage, Xcord, ycord, boring, DS, DS.UseCustomLineMode, Project3D.Soils, Project3D)
                    If SoilIndex > -1 Then Exit For
                Next

                ' If no stage finds a soil, the lookup is repeated half the stage-0 wall W lower.
                If SoilIndex = -1 Then
                    For iStage = 0 To Nstages - 1
                        SoilIndex = SoilIndexAt_XYZ(iStage, Xcord, ycord - DS.Staging(0).MyWall.W() / 2.0, boring, DS, DS.UseCustomLineMode, Project3D.Soils, Project3D)
                        If SoilIndex > -1 Then Exit For
                    Next
                End If

                Dim indx As Integer
                ' If no layer matches, indx finishes at MyLayers.Count.
                For indx = 0 To boring.MyLayers.Count - 1
                    If boring.MyLayers(indx).LayerIndx = SoilIndex Then Exit For
                Next

                ' A centroid with no soil at all falls back to soil 1 and layer 1.
                If SoilIndex = -1 Then
                    SoilIndex = 1
                    indx = 1
                End If

                ' Multiplying by 3600 * 24 = 86400 seconds turns a per-second permeability into a
                ' per-day one.
                Dim khorizontal As Double = Mysoils(SoilIndex).Kx * 3600.0 * 24
                Dim kvertical As Double = Mysoils(SoilIndex).Kz * 3600.0 * 24
                Dim unitweight As Double = Mysoils(SoilIndex).gt
                unitweight = unitweight * DS.ProjectInfo.ConvG
                ' The weight points down (wy < 0), as FEquadTriangle's mass and the gravity walls take it.
                ' The id is the element's place in elements.txt (a triangle skipped above leaves no gap),
                ' as the stages' element lines and the structural elements after the soil take it.
                SoilElements.Add(New FEquadTriangle(SoilElements.Count + 1, Nodes(n1).copyme(), Nodes(n2).copyme(), Nodes(n3).copyme(),
                              Nodes(new4node).copyme(), Nodes(new5node).copyme(), Nodes(new6node).copyme(), Xcord, ycord, indx, 0, -unitweight, khorizontal, kvertical))
                ' KoNC is copied from the soil onto the element just added.
                SoilElements(SoilElements.Count - 1).KoNC = Mysoils(SoilIndex).KoNC
            Catch ex As Exception
                ' Any failure while building an element is logged, and that triangle is skipped.
                AppLog.WriteMSG("FE mesh: gmsh triangle " & (i + 1) & " left out of the soil mesh: " & ex.Message)
            End Try

        Next
    End Sub


    ''' <summary>
    ''' Renumbers the nodes by ascending y. Example: y = [5, -2, 0] with ids 1, 2, 3 sorts to AnID =
    ''' [1, 2, 0]. Node 2 becomes id 1, node 3 becomes id 2, node 1 becomes id 3, and an element
    ''' corner with old id 1 becomes newID(0) + 1 = 3.
    ''' </summary>
    Public Sub SortNodesByDepthLocation()
        Dim An(Nodes.Count - 1) As Double
        Dim AnID(Nodes.Count - 1) As Integer
        Dim newID(Nodes.Count - 1) As Integer
        For i = 0 To Nodes.Count - 1
            An(i) = Nodes(i).y
            ' Assumes every id equals position plus one, which holds only before interface or
            ' other extra nodes are appended.
            AnID(i) = Nodes(i).id - 1
        Next
        qsort(An, AnID, 0, Nodes.Count - 1)
        ' The copy is needed because Nodes is cleared before it is refilled in sorted order.
        Dim newlist As New List(Of FENode)
        For i = 0 To Nodes.Count - 1
            newlist.Add(New FENode(Nodes(i).id, Nodes(i).x, Nodes(i).y, Nodes(i).ndofs))
        Next
        Nodes.Clear()
        For i = 0 To newlist.Count - 1
            Nodes.Add(New FENode(i + 1, newlist(AnID(i)).x, newlist(AnID(i)).y, newlist(AnID(i)).ndofs))
        Next
        For i = 0 To Nodes.Count - 1
            newID(AnID(i)) = i
        Next
        ' Elements hold copies of their nodes, so each corner id has to be remapped separately.
        For i = 0 To SoilElements.Count - 1
            SoilElements(i).N1.id = newID(SoilElements(i).N1.id - 1) + 1
            SoilElements(i).N2.id = newID(SoilElements(i).N2.id - 1) + 1
            SoilElements(i).N3.id = newID(SoilElements(i).N3.id - 1) + 1
            SoilElements(i).N4.id = newID(SoilElements(i).N4.id - 1) + 1
            SoilElements(i).N5.id = newID(SoilElements(i).N5.id - 1) + 1
            SoilElements(i).N6.id = newID(SoilElements(i).N6.id - 1) + 1
        Next
    End Sub
    ''' <summary>
    ''' Recursive quicksort that sorts a ascending and applies every swap to id as well, keeping the
    ''' pairs together. Equal y values keep no guaranteed order.
    ''' </summary>
    Public Sub qsort(ByRef a() As Double, ByRef id() As Integer, ByVal l As Integer, ByVal r As Integer)
        Dim j As Integer
        If r > l Then
            j = partition(a, id, l, r)
            qsort(a, id, l, j - 1)
            qsort(a, id, j + 1, r)
        End If
    End Sub
    ''' <summary>
    ''' Uses the last entry as pivot, moves entries smaller than it to the front, places the pivot
    ''' at j and returns j, with every swap mirrored in id.
    ''' </summary>
    Public Function partition(ByRef a() As Double, ByRef id() As Integer, ByVal l As Integer, ByVal r As Integer)
        Dim t As Double
        Dim ti As Integer
        Dim i As Integer
        Dim j As Integer
        Dim v As Double
        Dim vi As Integer
        j = l
        v = a(r)
        vi = id(r)
        For i = l To r - 1
            If a(i) < v Then
                t = a(i)
                a(i) = a(j)
                a(j) = t
                ti = id(i)
                id(i) = id(j)
                id(j) = ti
                j = j + 1
            End If
        Next
        a(r) = a(j)
        a(j) = v
        id(r) = id(j)
        id(j) = vi
        Return j
    End Function


    ''' <summary>
    ''' For each wall, every node inside it gets a duplicate at the same point with the next new id.
    ''' The original goes to ContactLeft and the duplicate to ContactRight, and OldNewNodeArray maps
    ''' old 1-based id to new id for InterfaceAdjustWall and the tunnels. Gravity walls and heel
    ''' blocks only locate their interfaces on the final Nodes.
    ''' </summary>
    Public Sub restructTrianglesForWallInterfaces()
        Dim count As Integer
        Dim wallInd As Integer
        Dim OldNewNodeArray(Nodes.Count) As Integer
        Dim newnodeIncrement As Integer = Nodes.Count + 1
        For wallInd = 0 To walls.Count - 1 ' Create new set of nodes on Left and Right sides of sheet pile walls
            ' A For bound is fixed at loop entry, so duplicates added for this wall are not tested
            ' again within it.
            For count = 0 To Nodes.Count - 1
                If walls(wallInd).InWall(Nodes(count).x, Nodes(count).y) Then
                    Nodes.Add(New FENode(newnodeIncrement, Nodes(count).x, Nodes(count).y, 2))
                    walls(wallInd).ContactLeft.Add(New FENode(count + 1, Nodes(count).x, Nodes(count).y, 2))
                    walls(wallInd).ContactRight.Add(New FENode(newnodeIncrement, Nodes(count).x, Nodes(count).y, 2))
                    OldNewNodeArray(count + 1) = newnodeIncrement
                    newnodeIncrement += 1
                End If
            Next
            For count = 0 To SoilElements.Count - 1
                walls(wallInd).InterfaceAdjustWall(SoilElements(count), OldNewNodeArray)
            Next
        Next
        For wallInd = 0 To tunnels.Count - 1
            tunnels(wallInd).adjustinterface(Nodes, SoilElements, newnodeIncrement, OldNewNodeArray)
        Next
        For wallInd = 0 To gravitywalls.Count - 1 ' Create new set of nodes on Left and Right sides of sheet pile walls
            gravitywalls(wallInd).locateInterface(Nodes)
        Next
        For wallInd = 0 To heelblocks.Count - 1 ' Create new set of nodes on Left and Right sides of sheet pile walls
            heelblocks(wallInd).locateInterface(Nodes)
        Next

    End Sub

    ''' <summary>
    ''' Linear search on x and y rounded to 7 decimals. Example: (1.00000001, 2) matches an existing
    ''' (1.0, 2.0). On a miss, the ByRef nodeId is incremented and the node is appended to both
    ''' lists.
    ''' </summary>
    Public Function GetExistingNodeId(ByRef orNodeList As List(Of FENode), ByRef NodeList As List(Of FENode), ByRef x As Double, ByRef y As Double, ByRef nodeId As Integer)
        For i = 0 To NodeList.Count - 1
            If Math.Round(x, 7) = Math.Round(NodeList(i).x, 7) And Math.Round(y, 7) = Math.Round(NodeList(i).y, 7) Then
                Return NodeList(i).id
            End If
        Next
        nodeId = nodeId + 1
        NodeList.Add(New FENode(nodeId, x, y, 2))
        orNodeList.Add(New FENode(nodeId, x, y, 2))
        Return nodeId
    End Function

    ''' <summary>
    ''' The order matters: renumbering relies on ids equal to positions, and interface duplication
    ''' must see the final node ids.
    ''' </summary>
    Public Sub CreateSoilElementsAndNodes(ByRef Mesh)
        createQuadTriangleMesh(Mesh)
        SortNodesByDepthLocation()
        restructTrianglesForWallInterfaces()
        Me.SoilNodeNum = Me.Nodes.Count  'Keeps track of how many nodes are nodes in the soil vs garbage walls and tunnels.
    End Sub

End Class
End Namespace
