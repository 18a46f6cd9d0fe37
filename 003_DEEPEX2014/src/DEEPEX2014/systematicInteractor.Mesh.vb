Imports System.IO

Namespace DEEPEX2014
Partial Friend Class systematicInteractor

    ''' <summary>
    ''' Builds the gmsh geometry of the 2-D model in a meshGMSH (model box, stage surfaces, layer
    ''' lines, walls, supports, zones and loads as lines and points, mesh sizes as fields) and writes
    ''' it to MeshInput.geo in meshDir, where GMSHgenerateMesh runs gmsh on it.
    ''' </summary>
    Public Function GMSHextractMeshInput(ByVal meshDir As String, ByVal lsoil As Double) As meshGMSH
        Dim mesh As New meshGMSH(left, bottom, right, top, lsoil, CalculateTopSurface())
        Dim i As Integer

        'geometry
        For i = 0 To StageSurfaces.Count - 1 : StageSurfaces(i).AddinMesh(mesh, lsoil) : Next
        For i = 0 To soillayers.Count - 1 : soillayers(i).AddinMesh(mesh, lsoil) : Next
        For i = 0 To walls.Count - 1 : walls(i).AddinMesh(mesh) : Next
        For i = 0 To gravitywalls.Count - 1 : gravitywalls(i).AddinMesh(mesh) : Next
        For i = 0 To heelblocks.Count - 1 : heelblocks(i).AddinMesh(mesh) : Next
        For i = 0 To tunnels.Count - 1 : tunnels(i).AddinMesh(mesh) : Next
        For i = 0 To Supports.Count - 1 : Supports(i).AddinMesh(mesh, walls, gravitywalls) : Next
        For i = 0 To SupportElements.Count - 1 : SupportElements(i).AddinMesh(mesh) : Next
        For i = 0 To SoilNails.Count - 1 : SoilNails(i).AddinMesh(mesh) : Next
        For i = 0 To soilReinforcements.Count - 1 : soilReinforcements(i).AddinMesh(mesh) : Next
        For i = 0 To concretefacings.Count - 1 : concretefacings(i).AddinMesh(mesh) : Next
        For i = 0 To soilzones.Count - 1 : soilzones(i).AddinMesh(mesh, lsoil) : Next
        For i = 0 To StoneColumns.Count - 1 : StoneColumns(i).soilzoneFE.AddinMesh(mesh, lsoil) : Next
        For i = 0 To Loads.Count - 1 : Loads(i).AddinMesh(mesh, lsoil, StageSurfaces) : Next

        ' Sole points split the lines they lie on before overlaps and crossings are resolved;
        ' EliminateDegenerates then numbers the lines that the edge fields list.
        mesh.adjustSoleNodes()
        mesh.EliminateDegenerates()

        'mesh sizes: edge fields first, box fields after them (see addsoilzoneField)
        For i = 0 To walls.Count - 1 : mesh.addWallField(walls(i), lsoil) : Next
        For i = 0 To gravitywalls.Count - 1 : mesh.addgravityWallField(gravitywalls(i), lsoil) : Next
        For i = 0 To heelblocks.Count - 1 : mesh.addgravityWallField(heelblocks(i), lsoil) : Next
        For i = 0 To tunnels.Count - 1 : mesh.addTunnelField(tunnels(i), lsoil) : Next
        For i = 0 To Supports.Count - 1 : Supports(i).meshfield(mesh, lsoil) : Next
        For i = 0 To SupportElements.Count - 1 : SupportElements(i).add_Field(mesh, lsoil) : Next
        For i = 0 To SoilNails.Count - 1 : SoilNails(i).add_Field(mesh, lsoil) : Next
        For i = 0 To soilReinforcements.Count - 1 : soilReinforcements(i).add_Field(mesh, lsoil) : Next
        For i = 0 To Loads.Count - 1 : Loads(i).addMeshField(mesh, lsoil) : Next
        For i = 0 To soilzones.Count - 1 : mesh.addsoilzoneField(soilzones(i), lsoil) : Next
        For i = 0 To StoneColumns.Count - 1 : mesh.addsoilzoneField(StoneColumns(i).soilzoneFE, lsoil) : Next
        For i = 0 To meshzones.Count - 1 : mesh.addsoilzoneField(meshzones(i), lsoil) : Next

        Using outputfile As New StreamWriter(Path.Combine(meshDir, "MeshInput.geo"))
            mesh.outMesh(outputfile)
            ' ReadMesh parses the 2.2 layout (four-field node lines, eight-field triangle lines).
            outputfile.WriteLine("Mesh.MshFileVersion = 2.2;")
        End Using

        Return mesh
    End Function

    ''' <summary>
    ''' Adds the section's loads to Loads, each with its per-stage load factors already applied:
    ''' strip surcharges, line loads, moment loads, buildings, footings and train tracks.
    ''' </summary>
    Public Sub addLoads()
        Dim tempUserCodes As New List(Of MOD_SoilCodes.General_SoilCode)
        For stg = 0 To DS.GetNumberOfStages
            Dim uc As New MOD_SoilCodes.General_SoilCode
            DS.Return_TempUserCode(stg, uc)
            tempUserCodes.Add(uc)
        Next
        Dim Topography As FEsurfaces = CalculateTopSurface()

        For k = 0 To DS.Surcharges.Count - 1
            Dim sur As MOD_StripSurcharges.Surcharge = DS.Surcharges(k)
            If sur.IsOnWall Then
                Dim ld As New DistributedLoadWall(sur, WallLoadX(sur.WallIndex, sur.x(0)), LoadFactorsStripWallSurcharge(sur, k, tempUserCodes))
                ld.meshDensityWall = WallMeshDensity(sur.WallIndex)
                ld.CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                Loads.Add(ld)
            Else
                Loads.Add(New DistributedLoadSoil(sur, LoadFactorsStripSurcharges(sur, k, tempUserCodes)))
            End If
        Next

        For k = 0 To DS.LineLoads.Count - 1
            Dim L As MOD_LineLoads.LineLoad = DS.LineLoads(k)
            If L.IsOnWall Then
                Dim ld As New PointLoadWall(L, WallLoadX(L.WallIndex, L.X), GravityWallPosition(L.WallIndex) >= 0, LoadFactorsLineLoads(L, k, tempUserCodes))
                ld.meshDensityWall = WallMeshDensity(L.WallIndex)
                ld.CheckForNodesAboveSoil(walls, gravitywalls, Topography)
                Loads.Add(ld)
            Else
                Loads.Add(New PointLoadSoil(L, LoadFactorsLineLoads(L, k, tempUserCodes)))
            End If
        Next

        For k = 0 To DS.MomentLoads.Count - 1
            Dim M As MOD_PARATIE.MomentLoad = DS.MomentLoads(k)
            Dim ld As New MomentonWall(M, WallLoadX(M.WallIndex, M.X), LoadFactorsMomentLoad(M, tempUserCodes))
            ld.meshDensityWall = WallMeshDensity(M.WallIndex)
            Loads.Add(ld)
        Next

        If Project3D.Buildings IsNot Nothing Then
            For k = 0 To Project3D.Buildings.Count - 1
                Dim b As MOD_Buildings.Building = Project3D.Buildings(k)
                Loads.Add(New buildingLoad(b, 0, 0, LoadFactorsBuildings(b, k, tempUserCodes)))
            Next
        End If

        addFootings()

        For k = 0 To DS.Trains.Count - 1
            MOD_TrainLoadCalculator.TrainLoadCalculator.CalculateTrainTrackLoadFEM(Loads, DS.Trains(k), DS, Project3D, tempUserCodes)
        Next
    End Sub

    ''' <summary>
    ''' x of a load on wall wallindex: the load's own x on a gravity wall of general type 0 or 3,
    ''' else the wall centre line, as addSupports places support ends.
    ''' </summary>
    Private Function WallLoadX(ByVal wallindex As Integer, ByVal ownX As Double) As Double
        If DS.Staging(wallindex).MyWall.UseRT_Wall And (DS.Staging(wallindex).RT_Wal.GeneralType = 0 Or DS.Staging(wallindex).RT_Wal.GeneralType = 3) Then
            Return ownX
        End If
        Return DS.Staging(wallindex).MyWall.X + DS.Staging(wallindex).MyWall.W() / 2
    End Function

    Private Function WallMeshDensity(ByVal wallindex As Integer) As Double
        For i = 0 To walls.Count - 1
            If walls(i).WallIndex = wallindex Then Return walls(i).meshdensity
        Next
        For i = 0 To gravitywalls.Count - 1
            If gravitywalls(i).wallindex = wallindex Then Return gravitywalls(i).meshdensity
        Next
        Return lsoil
    End Function

    Private Function GravityWallPosition(ByVal wallindex As Integer) As Integer
        For i = 0 To gravitywalls.Count - 1
            If gravitywalls(i).wallindex = wallindex Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Writes the loads of stage stg: loads on walls by wall, point loads on soil by node, and
    ''' distributed loads on soil as tractions on the soil triangles. Factors are already in the
    ''' loads, so the factor passed is 1.
    ''' </summary>
    Public Sub recordStageLoads(ByVal stg As Integer, ByVal outputfile As StreamWriter)
        For i = 0 To Loads.Count - 1
            Dim ld As Object = Loads(i)
            If ld.Onwall Then
                Dim gwid As Integer = GravityWallPosition(ld.getwallindex())
                Dim fewid As Integer = -1
                For j = 0 To walls.Count - 1
                    If walls(j).WallIndex = ld.getwallindex() Then fewid = j : Exit For
                Next
                ld.recordStage(1.0, walls, gravitywalls, gwid, fewid, outputfile, stg)
            ElseIf ld.PointLoad Then
                ld.recordStage(1.0, Nodes, outputfile, stg)
            Else
                ld.recordStage(1.0, SoilElements, outputfile, stg)
            End If
        Next
    End Sub

End Class
End Namespace
