Imports DEEPEX2014

''' <summary>
''' The 2D FE interactor's water loads and dynamic displacement range, and the 3D tunnel lining's
''' internal pressure per stage.
''' </summary>
Public Class FEInteractorWaterLoadTests

    Private Shared Function NewInteractor(DS As DesignSection) As systematicInteractor
        ' the built-in soil codes, which the program loads at its start: one neutral case
        Dim codes = MOD_SoilCodes.SoilCodes, code As New MOD_SoilCodes.General_SoilCode
        code.ResetCases(0)
        MOD_SoilCodes.SoilCodes = {code}
        Try
            Return New systematicInteractor(DS, New List(Of MODsoils.Soil), 0, -50.0, 50.0, -20.0, 0.0)
        Finally
            MOD_SoilCodes.SoilCodes = codes
        End Try
    End Function

    Private Shared Function NewSection() As DesignSection
        Dim DS As New DesignSection With {.UseCustomLineMode = True}
        DS.ProjectInfo.ConvLD = 1
        DS.ProjectInfo.ConvG = 1
        DS.Staging.Add(New StageHolder)
        DS.Staging(0).Water.g = 10
        DS.Staging(0).S.Add(New Stage)
        Return DS
    End Function

    ''' <summary>A soil triangle whose edge N1 (0, 2) - N2 (4, -2) lies on a surface that falls from
    ''' 2 to -2 between x 0 and 4; the water table is at 0.</summary>
    Private Shared Sub AddSlopeUnderWater(sys As systematicInteractor)
        Dim n = Function(id As Integer, x As Double, y As Double) New FENode(id, x, y, 2)
        sys.SoilElements.Add(New FEquadTriangle(1, n(1, 0, 2), n(2, 4, -2), n(3, 0, -2), n(4, 2, 0), n(5, 2, -2), n(6, 0, 0), 1.3, -0.7, 1, 0, -20, 0, 0))
        Dim surface As New FEsurfaces, water As New FEsurfaces
        surface.addPoint(-50, 2, 2) : surface.addPoint(0, 2, 2) : surface.addPoint(4, -2, -2) : surface.addPoint(50, -2, -2)
        water.addPoint(-50, 0, 0) : water.addPoint(50, 0, 0)
        sys.StageSurfaces.Add(surface)
        sys.StageWaterTable.Add(water)
    End Sub

    <Fact>
    Public Sub FirstSurfaceEdgeDryAtItsLeftEndIsWetFromTheTableToItsRightEnd()
        ' N1 (0, 2) is above the table and N2 (4, -2) below it: the table cuts the edge half way,
        ' so the wet part runs from 0.5 to 1 (it was written as 0.5 to 0).
        Dim DS = NewSection()
        Dim sys = NewInteractor(DS)
        AddSlopeUnderWater(sys)
        Dim out As New IO.StringWriter
        sys.recordhydrostaticsoilsurface(10, 0, sys.StageWaterTable(0), sys.StageSurfaces(0), 0, out)
        Dim t = out.ToString.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Assert.StartsWith("Traction 1 ", out.ToString)
        Assert.Equal(0.5, CDbl(t(14)), 6)
        Assert.Equal(1.0, CDbl(t(15)), 6)
    End Sub

    <Fact>
    Public Sub PluggedWaterWithNoOrdinaryWallStillWritesTheSurfaceWaterLoad()
        ' A design whose walls are all gravity walls has no ordinary wall; water plugged on both
        ' sides wrote index 0 of the empty wall flags and read walls(0), aborting the output.
        Dim DS = NewSection()
        DS.Stages(0).WaterIsPluggedRight = True
        DS.Stages(0).WaterIsPluggedLeft = True
        Dim sys = NewInteractor(DS)
        AddSlopeUnderWater(sys)
        Dim ms As New IO.MemoryStream
        Using out As New IO.StreamWriter(ms)
            sys.recordStageHydrostaticSurfaceAbove(DS, 0, out)
        End Using
        Assert.StartsWith("Traction 1 ", Text.Encoding.UTF8.GetString(ms.ToArray()).TrimStart(ChrW(&HFEFF)))
    End Sub

    <Fact>
    Public Sub DynamicDisplacementRangeIsTheNodesOwnWhenAllMoveOneWay()
        ' Two soil nodes, both moving +x and +z (stage file plus the DynaMin / DynaMax offsets):
        ' the smallest x is 0.011 and the smallest z 0.021; the unused row 0 clamped them to 0.
        Dim DS = NewSection()
        Dim sys = NewInteractor(DS)
        sys.SoilNodeNum = 2
        Dim url = IO.Path.Combine(IO.Path.GetTempPath(), "FEInteractorWaterLoad" & Guid.NewGuid.ToString("N"))
        IO.Directory.CreateDirectory(url)
        Try
            IO.File.WriteAllLines(url & "/OUTdisp1.txt", {"0.01 0.02", "0.03 0.04"})
            IO.File.WriteAllLines(url & "/OUTdisp1DynaMin.txt", {"0.001 0.001", "0.001 0.001"})
            IO.File.WriteAllLines(url & "/OUTdisp1DynaMax.txt", {"-0.001 -0.001", "-0.001 -0.001"})
            Dim S(5) As Double
            sys.ImportMaxMinDispDyna(url, 0, DS, S)
            Assert.Equal(0.011, S(0), 9)
            Assert.Equal(0.021, S(1), 9)
        Finally
            IO.Directory.Delete(url, True)
        End Try
    End Sub

    <Fact>
    Public Sub TunnelLiningInternalPressureIsTheOneOfEachStage()
        ' Stage 1 defines 100 and stage 2 defines 150: the lining slab is loaded with 100 in
        ' stage 1 and 150 in stage 2 (both stages took 150, the last one listed).
        Dim sys As New systematicFEMmodel3D(1.0, 0)
        Dim per As New List(Of FEnode3D) From {New FEnode3D(0, 0, 0, 0, 6), New FEnode3D(0, 1, 0, 0, 6), New FEnode3D(0, 1, 1, 0, 6), New FEnode3D(0, 0, 1, 0, 6)}
        Dim ring As New systematicFEMmodel3D.FESlabCollection
        ring.Items.Add(New FEslab3D("L1", per, 0.5, 30000000.0, 0.2, 0, 1, {True, True, True}, False, {1.0, 0, 0}, {0, 1.0, 0}))
        Dim stg As New List(Of MOD_UtilityLines.ItemStageProperties) From {
            New MOD_UtilityLines.ItemStageProperties With {.MyN = 1, .UseInternalPressure = True, .InternalPressure = 100},
            New MOD_UtilityLines.ItemStageProperties With {.MyN = 2, .UseInternalPressure = True, .InternalPressure = 150}}
        sys.AddRadialSoilPressure(ring, stg, 2)
        Dim load = Assert.Single(sys.planeLoadsSoil)
        Assert.Equal(100.0, Math.Abs(load.qz(1)), 9)
        Assert.Equal(150.0, Math.Abs(load.qz(2)), 9)
    End Sub
End Class
