Imports DEEPEX2014

''' <summary>
''' The 3D finite-element model: shells meshed with the model, switched off by stage and their
''' forces read back, soil layer boxes, ballast layers, soil zones, pile cap soil stresses; and the
''' 2D model's settlement at given points and the frame spring release, through the program's own
''' callers.
''' </summary>
Public Class FEModel3DTests

    ''' <summary>
    ''' Points GMSH3Ddirectory at the gmsh folder of the development layout (GMSH3D beside bin),
    ''' ending in "\" as the program sets it.
    ''' </summary>
    Private Shared Function GmshDir() As String
        ModMain.GMSH3Ddirectory = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "GMSH3D")) & "\"
        Return ModMain.GMSH3Ddirectory
    End Function

    Private Shared Function Lines(ByVal write As Action(Of IO.StreamWriter)) As String()
        Dim ms As New IO.MemoryStream, sw As New IO.StreamWriter(ms)
        write(sw)
        sw.Flush()
        Return Text.Encoding.UTF8.GetString(ms.ToArray()).Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    <Fact>
    Public Sub SlabMeshedWithTheModelBecomesShellElementsOverItsWholeArea()
        ' A 4 x 4 slab at z = -2 in a 4 x 4 x 4 soil box (soil mesh 2, slab edges refined to 1, so
        ' one edge field per side), meshed by gmsh. ConstructModel keeps the mesh nodes and
        ' triangles on the slab: their areas add up to 4 x 4 = 16, every node is at z = -2, and
        ' record writes one shellDKGTelastic line per element: 3 nodes, E v h, v1 dir1, v2 dir2, rho.
        Dim dir = GmshDir()
        Dim mesh As New Gmsh3D With {.xi = 0, .yi = 0, .zi = -4, .xf = 4, .yf = 4, .zf = 0, .lsoil = 2}
        Dim per As New List(Of FEnode3D) From {New FEnode3D(0, 0, 0, -2, 6), New FEnode3D(0, 4, 0, -2, 6), New FEnode3D(0, 4, 4, -2, 6), New FEnode3D(0, 0, 4, -2, 6)}
        Dim S As New FEslab3D("S1", per, 0.5, 30000000.0, 0.2, 0, 1, {True}, False, {1.0, 0, 0}, {0, 1.0, 0})
        S.addMesh(mesh)
        Assert.Equal(4, mesh.meshEdgeFields.Count)
        mesh.outMesh(dir & "MeshInput.geo")
        Assert.Equal(0, CInt(mesh.rungmsh3D(dir)))
        mesh.ReadMesh(dir)

        Dim nodes As New List(Of FEnode3D), nid As Integer = 0, eid As Integer = 0
        S.ConstructModel(mesh, nodes, nid, eid, 0.001)
        Assert.Equal(16.0, S.slabElements.Sum(Function(e) e.area), 6)
        Assert.All(S.slabNodes, Sub(n) Assert.Equal(-2.0, n.z, 9))
        Assert.Equal(S.slabNodes.Count, nid)

        Dim L = Lines(Sub(w) S.record(w))
        Assert.Equal(S.slabElements.Count, L.Length)
        Dim t = L(0).Split(" "c)
        Assert.Equal({"shellDKGTelastic", "30000000", "0.2", "0.5", "v1", "1", "0", "0", "v2", "0", "1", "0", "0"}, {t(0), t(4), t(5), t(6), t(7), t(8), t(9), t(10), t(11), t(12), t(13), t(14), t(15)})
        Assert.Contains(S.slabNodes, Function(n) n.id = CInt(t(1)))
    End Sub

    ''' <summary>
    ''' A slab on the triangle (0,0), (2,0), (0,2) at z = 0, modelled from one 6-node mesh
    ''' triangle with its mid-side nodes: four 3-node shells, elements 1 to 4, nodes 1 to 6.
    ''' </summary>
    Private Shared Function QuadTriangleSlab(ByVal isActive() As Boolean) As FEslab3D
        Dim p As Double(,) = {{0, 0}, {2, 0}, {0, 2}, {1, 0}, {1, 1}, {0, 1}}
        Dim mesh As New Gmsh3D
        For i = 0 To 5 : mesh.nodes.Add(New FEnode3D(i + 1, p(i, 0), p(i, 1), 0, 3)) : Next
        mesh.TriangleQuadElements.Add(New FEquadTriangle3D(mesh.nodes(0), mesh.nodes(1), mesh.nodes(2), mesh.nodes(3), mesh.nodes(4), mesh.nodes(5)))
        Dim per = mesh.nodes.Take(3).Select(Function(n) New FEnode3D(0, n.x, n.y, 0, 6)).ToList
        Dim S As New FEslab3D("S2", per, 0.3, 30000000.0, 0.2, 0, 0, isActive, False, {1.0, 0, 0}, {0, 1.0, 0})
        Dim nid As Integer = 0, eid As Integer = 0
        S.ConstructModel(mesh, New List(Of FEnode3D), nid, eid, 0.001)
        Return S
    End Function

    <Fact>
    Public Sub SlabElementsUnderAnOpenHoleOrInAnInactiveStageAreSwitchedOff()
        ' The slab is active in stages 0 and 1, not in 2; an opening over (-0.1..0.5)^2, open from
        ' stage 1, holds only the corner shell's centroid (1/3, 1/3). Stage 0 writes nothing,
        ' stage 1 switches off that shell (element 1), stage 2 the 4 shells and the 6 nodes.
        Dim S = QuadTriangleSlab({True, True, False})
        GmshDir()
        S.SlabHoles.Add(New FEslabHole3D({-0.1, 0.5, 0.5, -0.1}, {-0.1, -0.1, 0.5, 0.5}, {0.0, 0, 0, 0}, {False, True}))
        S.defineActivity(2)
        Assert.Empty(Lines(Sub(w) S.recordStage(w, 0, False)))
        Assert.Equal({"EleDeactivate 1"}, Lines(Sub(w) S.recordStage(w, 1, False)))
        Dim L = Lines(Sub(w) S.recordStage(w, 2, False))
        Assert.Equal(4, L.Count(Function(t) t.StartsWith("EleDeactivate ")))
        Assert.Equal(6, L.Count(Function(t) t.StartsWith("NodeDeactivate ")))
    End Sub

    <Fact>
    Public Sub SlabForcesAreTakenPerCornerFromTheEngineLineAndInterpolated()
        ' One 6-node triangle (0,0), (2,0), (0,2) with its mid-side nodes is split into four shells
        ' of area 0.5. The engine's line per shell holds N11..Q2 at the centroid and then at the
        ' Gauss points (1/5, 3/5, 1/5), (3/5, 1/5, 1/5), (1/5, 1/5, 3/5) of (N1, N2, N3); each
        ' corner takes the point next to it. With M22 = 10 + 6x + 12y at the points, a shell's
        ' value at its centroid is the mean of its corners, i.e. M22 there: corner shell
        ' (0,0)-(1,0)-(0,1) 10 + 6/3 + 12/3 = 16, middle shell (1,0)-(1,1)-(0,1) 10 + 4 + 8 = 22.
        Dim S = QuadTriangleSlab({True})
        Assert.Equal(4, S.slabElements.Count)
        Assert.All(S.slabElements, Sub(e) Assert.Equal(0.5, e.area, 9))

        Dim stresses(4, 33) As Double
        Dim gp As Double(,) = {{1 / 3, 1 / 3, 1 / 3}, {0.2, 0.6, 0.2}, {0.6, 0.2, 0.2}, {0.2, 0.2, 0.6}}
        For Each fe In S.slabElements
            For g = 0 To 3
                Dim x = gp(g, 0) * fe.N1.x + gp(g, 1) * fe.N2.x + gp(g, 2) * fe.N3.x
                Dim y = gp(g, 0) * fe.N1.y + gp(g, 1) * fe.N2.y + gp(g, 2) * fe.N3.y
                stresses(fe.eleId - 1, 1 + 8 * g + 4) = 10 + 6 * x + 12 * y
            Next
        Next
        S.Import(stresses, 0)
        Assert.Equal(16.0, S.getMyyslabValue(0, 1 / 3, 1 / 3), 9)
        Assert.Equal(22.0, S.getMyyslabValue(0, 2 / 3, 2 / 3), 9)
    End Sub

    <Fact>
    Public Sub ExcavationStageStressFileWithSwitchedOffElementsIsReadForTheWall()
        ' An excavation stage's OUTstress: the engine writes "id deactivate" for an element
        ' switched off (excavated soil, elements 5 and 6) and one line of forces per other element.
        ' readResults' readStress leaves the switched-off rows zero and the wall's shells (elements
        ' 1 to 4, M22 = 10 + 6x + 12y at the points) get their moments: 16 at the corner shell's
        ' centroid, as in the test above.
        Dim S = QuadTriangleSlab({True, True})
        Dim gp As Double(,) = {{1 / 3, 1 / 3, 1 / 3}, {0.2, 0.6, 0.2}, {0.6, 0.2, 0.2}, {0.2, 0.2, 0.6}}
        Dim L As New List(Of String)
        For Each fe In S.slabElements.OrderBy(Function(e) e.eleId)
            Dim v(32) As Double
            For g = 0 To 3
                v(8 * g + 4) = 10 + 6 * (gp(g, 0) * fe.N1.x + gp(g, 1) * fe.N2.x + gp(g, 2) * fe.N3.x) + 12 * (gp(g, 0) * fe.N1.y + gp(g, 1) * fe.N2.y + gp(g, 2) * fe.N3.y)
            Next
            L.Add(fe.eleId & " " & String.Join(" ", v.Select(Function(x) x.ToString("R", Globalization.CultureInfo.InvariantCulture))))
        Next
        L.Add("5 deactivate") : L.Add("6 deactivate")
        Dim dir = ModMain.FEMsolutionsDirectory
        ModMain.FEMsolutionsDirectory = IO.Path.Combine(IO.Path.GetTempPath(), "FEModel3D_OUTstress") & "/"
        Try
            IO.Directory.CreateDirectory(ModMain.FEMsolutionsDirectory & "FEM3D/results")
            IO.File.WriteAllLines(ModMain.FEMsolutionsDirectory & "FEM3D/results/OUTstress2.txt", L)
            Dim sys As New systematicFEMmodel3D(1.0, 1) With {.NumberofElements = 5}
            Dim stresses(5, 33) As Double
            sys.readStress(stresses, 1)
            Assert.Equal(0.0, stresses(4, 1))
            S.Import(stresses, 1)
            Assert.Equal(16.0, S.getMyyslabValue(1, 1 / 3, 1 / 3), 9)
        Finally
            ModMain.FEMsolutionsDirectory = dir
        End Try
    End Sub

    <Fact>
    Public Sub SoilLayerBoxesGiveTheSoilOfAPointAndTheirTopAndBottom()
        ' Layers as InputHorizontalLayers makes them: matid 0 from -4 to 0, matid 1 from -10 to -4.
        ' getSoilId at depth 6 finds the second; getTopBottomForXY (used for the vertical stress)
        ' gives that layer's top -4 and bottom -10.
        Dim sys As New systematicFEMmodel3D(1.0, 0)
        sys.soilLayers.Add(New FEboxvolume3D(0, 0, -4, 10, 10, 0) With {.matid = 0})
        sys.soilLayers.Add(New FEboxvolume3D(0, 0, -10, 10, 10, -4) With {.matid = 1})
        Assert.Equal(0, sys.getSoilId(3.0, 7.0, -1.0))
        Assert.Equal(1, sys.getSoilId(3.0, 7.0, -6.0))
        Dim ztop As Double = 99, zbot As Double = 99
        sys.soilLayers(1).getTopBottomForXY(3.0, 7.0, ztop, zbot)
        Assert.Equal(-4.0, ztop, 9)
        Assert.Equal(-10.0, zbot, 9)
        Assert.False(sys.soilLayers(1).pointInVolume(12, 7, -6))
    End Sub

    ''' <summary>A 10-node tetrahedron on the corners c (one per row) with its mid-side nodes, added to the mesh.</summary>
    Private Shared Function Tet(ByVal mesh As Gmsh3D, ByVal c As Double(,)) As FEquadTetrahedral3D
        Dim n As New List(Of FEnode3D)
        For k = 0 To 3 : n.Add(New FEnode3D(mesh.nodes.Count + 1, c(k, 0), c(k, 1), c(k, 2), 3)) : mesh.nodes.Add(n.Last) : Next
        For Each e In {New Integer() {0, 1}, New Integer() {1, 2}, New Integer() {2, 0}, New Integer() {0, 3}, New Integer() {1, 3}, New Integer() {2, 3}}
            Dim m As New FEnode3D(mesh.nodes.Count + 1, (n(e(0)).x + n(e(1)).x) / 2, (n(e(0)).y + n(e(1)).y) / 2, (n(e(0)).z + n(e(1)).z) / 2, 3)
            n.Add(m) : mesh.nodes.Add(m)
        Next
        Dim T As New FEquadTetrahedral3D(n(0), n(1), n(2), n(3), n(4), n(5), n(6), n(7), n(8), n(9))
        mesh.TetraQuadElements.Add(T)
        Return T
    End Function

    <Fact>
    Public Sub GeostaticStageStressIsUnitWeightTimesDepthAtEachPointOfATetrahedron()
        ' Ground at z = 0 (two interior triangles of the stage-0 surface over the 20 x 20 x 10 box),
        ' one soil layer of unit weight 20 from 0 to -10, Ko 0.5, dry. A tetrahedron 2 to 5 deep:
        ' the line the greenfield stage writes holds per point Szz = -20 x depth of the point
        ' and Sxx = Syy = 0.5 Szz, no shear; point 1 lies near corner 2 (FEquadTetrahedral3D's
        ' order), e.g. at depth 2 + 3 x 0.1382 = 2.415: Szz = -48.29.
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.GeneralInfo.ConvG = 1
        P3.Soils.Add(New MODsoils.Soil) : P3.Soils.Add(New MODsoils.Soil With {.gt = 20})
        Dim surf As New FEsurface3D With {.xmin = -10, .xmax = 10, .ymin = -10, .ymax = 10, .zmin = -10}
        Dim c = {New surfacePoint(1, -10, -10, 0), New surfacePoint(2, 10, -10, 0), New surfacePoint(3, 10, 10, 0), New surfacePoint(4, -10, 10, 0)}
        surf.meshTriangles.Add(New surfaceTriangle(1, c(0), c(1), c(2)))
        surf.meshTriangles.Add(New surfaceTriangle(2, c(0), c(2), c(3)))
        Dim sys As New systematicFEMmodel3D(1.0, 0) With {.project = P3, .DryAnalysis = True}
        sys.StageSurfaces.Add(surf)
        sys.soilLayers.Add(New FEboxvolume3D(-10, -10, -10, 10, 10, 0) With {.matid = 0})
        Dim T = Tet(New Gmsh3D, {{0, 0, -5}, {3, 0, -2}, {0, 3, -2}, {0, 0, -2}})
        T.Ko = 0.5 : T.Active = {True} : T.eleId = 1
        sys.soilElements.Add(T)
        Dim t1 = Assert.Single(Lines(Sub(w) sys.imposeK0stressState(w))).Split(" "c)
        Assert.Equal({"ImposedStressState3D", "1"}, {t1(0), t1(1)})
        For j = 0 To 3
            Dim x, y, z As Double
            T.getXYZgp(j, x, y, z)
            Assert.Equal(20 * z, CDbl(t1(2 + 6 * j + 2)), 6)
            Assert.Equal(0.5 * 20 * z, CDbl(t1(2 + 6 * j)), 6)
            Assert.Equal(0.5 * 20 * z, CDbl(t1(2 + 6 * j + 1)), 6)
            Assert.Equal(0.0, CDbl(t1(2 + 6 * j + 3)))
        Next
        Assert.Equal(-20 * (2 + 3 * 0.1381966), CDbl(t1(4)), 4)
    End Sub

    <Fact>
    Public Sub BallastLayerTakesTheTetrahedraInsideItsPrismAndTheSubsoilNodesUnderIt()
        ' Track (0,0,0)-(10,0,0), ballast 4 wide at its base, 2 at its top, 1 high: the half width
        ' at height z is 2 - z. Tetrahedron A (y from -0.5 to 0.5, z 0.1 to 0.7) lies inside, B
        ' (y >= 2.2) outside: the layer gets A's 10 nodes and one element with the layer's matid,
        ' permeabilities per day (1e-5 m/s x 86400 = 0.864) and weight -20 x ConvG 1. Subsoil nodes
        ' on the base plane z = 0 within y = +-2 tie to it; (5, 2.5, 0) and (5, 0, -1) do not.
        Dim x As New List(Of Double) From {0, 10}, y As New List(Of Double) From {0, 0}, z As New List(Of Double) From {0, 0}
        Dim track As New FEtrack3D(x, y, z, {True})
        Dim soil As New MODsoils.Soil With {.Kx = 0.00001, .Kz = 0.000002, .gt = 20}
        track.AddBallast(4.0, 2.0, 1.0, 3, soil)

        Dim mesh As New Gmsh3D
        Tet(mesh, {{4, -0.5, 0.1}, {6, -0.5, 0.1}, {5, 0.5, 0.1}, {5, 0, 0.7}})
        Tet(mesh, {{4, 2.2, 0.1}, {6, 2.2, 0.1}, {5, 3, 0.1}, {5, 2.5, 0.6}})
        Dim ConvG = MOD_3D_Project.Project3D.GeneralInfo.ConvG
        MOD_3D_Project.Project3D.GeneralInfo.ConvG = 1
        Try
            Dim nid As Integer = 0, eid As Integer = 0
            track.constructModel(mesh, New List(Of FEnode3D), nid, eid, 0.001)
        Finally
            MOD_3D_Project.Project3D.GeneralInfo.ConvG = ConvG
        End Try
        Assert.Equal(10, track.BallastNodes.Count)
        Dim E = Assert.Single(track.BallastElements)
        Assert.Equal(3, E.matId)
        Assert.Equal(0.864, E.Kx, 9)
        Assert.Equal(0.1728, E.Kz, 9)
        Assert.Equal(-20.0, E.wz, 9)

        Dim sys As New systematicFEMmodel3D(1.0, 0)
        Dim q As Double(,) = {{5, 0, 0}, {5, 1.9, 0}, {5, 2.5, 0}, {5, 0, -1}}
        For k = 0 To 3
            sys.soilNodes.Add(New FEnode3D(k + 1, q(k, 0), q(k, 1), q(k, 2), 3))
        Next
        track.AddInterface(sys)
        Assert.Equal({1, 2}, track.BallastInterface_Subsoil.Select(Function(n) n.id).ToArray)
    End Sub

    <Fact>
    Public Sub SoilZoneTakesTheElementsWhoseCentroidIsInsideInTheStagesItIsActive()
        ' Zone: the prism over the square (0,0)-(2,2) from z = -2 to 0 (meshed by gmsh), active
        ' from stage 1 with soil 4. Of two tetrahedra the one with its centroid at
        ' (1, 0.875, -1) joins with its 4 corner nodes, the one at (5, 0.875, -1) does not. Stage 0
        ' keeps the soil; stage 1 changes it to material 4, project soil 4 (as its weight and
        ' colour take it).
        GmshDir()
        Dim vol As New FEgenericExtrudedVolume3D("Z1", {0.0, 2, 2, 0}, {0.0, 0, 2, 2}, {-2.0, -2, -2, -2}, {0.0, 2, 2, 0}, {0.0, 0, 2, 2}, {0.0, 0, 0, 0}, {True, True}, False)
        Dim zone As New FEsoilzoneVolume3D("Z1", vol, {False, True}, {-1, 4})
        Dim mesh As New Gmsh3D
        Dim A = Tet(mesh, {{0.5, 0.5, -1.5}, {1.5, 0.5, -1.5}, {1, 1.5, -1.5}, {1, 1, 0.5}})
        Tet(mesh, {{4.5, 0.5, -1.5}, {5.5, 0.5, -1.5}, {5, 1.5, -1.5}, {5, 1, 0.5}})
        zone.FindSoilNodesAndElements(mesh.TetraQuadElements)
        Assert.Same(A, Assert.Single(vol.volumeElements))
        Assert.Equal(4, vol.volumeNodes.Count)
        Assert.False(zone.MatChange(0))
        Assert.True(zone.MatChange(1))
        Assert.Equal(4, zone.MatIdChange(1))
        A.eleId = 7
        Assert.Empty(Lines(Sub(w) zone.recordStage(w, 0, False)))
        Assert.Equal({"changeElementMaterial 7 4"}, Lines(Sub(w) zone.recordStage(w, 1, False)))
    End Sub

    <Fact>
    Public Sub SettlementAtAPointSumsTheNearestSoilNodesStagesSinceTheLastReset()
        ' Soil nodes 1 (0, 0) and 2 (10, 0); stage 0 resets the displacements, so stage 2 sums
        ' OUTdisp2 and OUTdisp3 (ux uz per node): at (2, 0.5), nearest node 1, the settlement is
        ' -(-0.01 - 0.003) = 0.013; at (9, 0), node 2, -(-0.02 - 0.004) = 0.024. OUTdisp1 (-0.5,
        ' -0.7) is before the reset.
        Dim DS As New DesignSection With {.UseCustomLineMode = True}
        DS.ProjectInfo.ConvLD = 1
        DS.Staging.Add(New StageHolder)
        For i = 0 To 2 : DS.Staging(0).S.Add(New Stage) : Next
        DS.Staging(0).S(0).FE_resetdisps = True
        ' the built-in soil codes, which the program loads at its start: one neutral case
        Dim codes = MOD_SoilCodes.SoilCodes, code As New MOD_SoilCodes.General_SoilCode
        code.ResetCases(0)
        MOD_SoilCodes.SoilCodes = {code}
        Dim sys As systematicInteractor
        Try
            sys = New systematicInteractor(DS, New List(Of MODsoils.Soil), 0, 0.0, 10.0, -10.0, 0.0)
        Finally
            MOD_SoilCodes.SoilCodes = codes
        End Try
        sys.Nodes.Add(New FENode(1, 0.0, 0.0, 2)) : sys.Nodes.Add(New FENode(2, 10.0, 0.0, 2))
        sys.SoilNodeNum = 2
        Dim url = IO.Path.Combine(IO.Path.GetTempPath(), "FEModel3D_OUTdisp")
        IO.Directory.CreateDirectory(url)
        IO.File.WriteAllLines(url & "/OUTdisp1.txt", {"0 -0.5", "0 -0.7"})
        IO.File.WriteAllLines(url & "/OUTdisp2.txt", {"0.1 -0.01", "0 -0.02"})
        IO.File.WriteAllLines(url & "/OUTdisp3.txt", {"0 -0.003", "0 -0.004"})
        Dim du() As Double = Nothing
        sys.getDuAtSpecificXY(url, 0, 2, New List(Of Double) From {2, 9}, New List(Of Double) From {0.5, 0}, du)
        Assert.Equal(0.013, du(0), 9)
        Assert.Equal(0.024, du(1), 9)
    End Sub

    <Fact>
    Public Sub PileCapSoilStressesAreAveragedAtTheNodesOfTheBricks()
        ' Bricks A (nodes 1-8, sxx 10, szz -4) and B (nodes 5-12, sxx 30, szz -8) share nodes 5-8:
        ' there sxx = (10 + 30) / 2 = 20 and szz = -6; node 1 keeps A's 10, node 12 B's 30.
        Dim R As New MOD_PileCapResults.SoilmeshResults
        For i = 1 To 12 : R.soilNodes.Add(New NodeBRAIS(i, i, 0, 0)) : Next
        R.soilbricks.Add(New Brick With {.Node1 = 1, .node2 = 2, .node3 = 3, .node4 = 4, .node5 = 5, .node6 = 6, .node7 = 7, .node8 = 8, .sxx = 10, .szz = -4})
        R.soilbricks.Add(New Brick With {.Node1 = 5, .node2 = 6, .node3 = 7, .node4 = 8, .node5 = 9, .node6 = 10, .node7 = 11, .node8 = 12, .sxx = 30, .szz = -8})
        R.SmoothingStresses()
        Assert.Equal(10.0, R.sxx(0), 9)
        Assert.Equal(20.0, R.sxx(5), 9)
        Assert.Equal(-6.0, R.szz(5), 9)
        Assert.Equal(30.0, R.sxx(11), 9)
    End Sub

    <Fact>
    Public Sub ReleasedBeamEndIsJoinedBackByARotationalSpring()
        ' Plastic frame analysis: the released i end of beam 1-2 moves to a new node 3 at node 1,
        ' joined by a spring of 10 x 4EI = 10 x 4 x 2e8 x 1e-3 = 8e6 (a one-way hinge for a
        ' plastic release, else a plain rotational spring), nodes 3 and 1 sharing ux and uy.
        Dim F As New FEManalysis With {.isplastic = True}
        F.AddNewNode(0, 0, 1) : F.AddNewNode(5, 0, 2)
        F.AddNewElements(1, 1, 2, 0.01, 200000000.0, 0.001, True, False, True)
        F.AddNewElements(2, 1, 2, 0.01, 200000000.0, 0.001, True, False, False)
        Assert.Equal({"GroundforceHinge2D 1 3 8000000 1"}, Lines(Sub(w) F.springlist(0).record(w)))
        Assert.Equal({"equalDof 3 1 2"}, Lines(Sub(w) F.springlist(0).recordstage(w)))
        Assert.Equal({"NodeToNodeSpringRot 1 4 0 0 8000000"}, Lines(Sub(w) F.springlist(1).record(w)))
    End Sub

    <Fact>
    Public Sub WaleBeamMomentInsideATriangularLoadFollowsTheLoadLength()
        ' Simply supported beam, L = 3, load rising from 0 to 6 (passed as -6, as the wale analyses
        ' do): R_i = 3, so at x = 1.5 the shear is 3 - 2.25 = 0.75 and the moment
        ' 3 x 1.5 - 6 x 1.5^3 / (6 x 3) = 3.375.
        Dim F As New FEManalysis
        F.AddNewNode(0, 0, 1) : F.AddNewNode(3, 0, 2)
        F.FixNode(1, True, True, False) : F.FixNode(2, False, True, False)
        F.AddNewElements(1, 1, 2, 0.01, 200000000.0, 0.0001, False, False)
        F.elementlist(0).inputDistributedLoad(0, 3, 0, -6)
        F.solve()
        Dim NQM = CType(F.elementlist(0).GetNQM(1.5), Single(,))
        Assert.Equal(0.75, Math.Abs(NQM(2, 1)), 3)
        Assert.Equal(3.375, Math.Abs(NQM(3, 1)), 3)
    End Sub

    <Fact>
    Public Sub WaleBeamWithAReleasedEndCarriesAPointLoadAsAPinnedEnd()
        ' Two spans of 2 on pins, the first released at node 1, 16 at its midspan. Span 1 is
        ' pinned-fixed (end moment 3PL/16 = 6), both spans are 3EI/L stiff at node 2, so the
        ' support moment is 3 and the first span's moment under the load is 13PL/64 = 6.5.
        Dim F As New FEManalysis
        F.AddNewNode(0, 0, 1) : F.AddNewNode(2, 0, 2) : F.AddNewNode(4, 0, 3)
        F.FixNode(1, True, True, True) : F.FixNode(2, True, True, False) : F.FixNode(3, True, True, False)
        F.AddNewElements(1, 1, 2, 0.01, 200000000.0, 0.0001, True, False)
        F.AddNewElements(2, 2, 3, 0.01, 200000000.0, 0.0001, False, False)
        F.elementlist(0).inputPointLoad(1, -16)
        F.solve()
        Assert.Equal(6.5, Math.Abs(CType(F.elementlist(0).GetNQM(1), Single(,))(3, 1)), 3)
        Assert.Equal(3.0, Math.Abs(CType(F.elementlist(0).GetNQM(2), Single(,))(3, 1)), 3)
    End Sub
End Class
