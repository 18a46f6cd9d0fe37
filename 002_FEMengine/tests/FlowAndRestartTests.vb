Imports System.ComponentModel
Imports FEMengine

Public Class FlowAndRestartTests
    Private Shared Function Example(name As String) As String
        Return Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "../../../../example", name))
    End Function

    ''' Loads a model folder in the order the main window does.
    Private Shared Function Load(url As String, results As String) As FemSolver
        Dim solver As New FemSolver(New BackgroundWorker With {.WorkerReportsProgress = True})
        solver.addAnalysisUrl(url, results)
        solver.SolverAlgorithm = 0
        solver.combineAlgorithms = True
        solver.input2DNodesAndConstraints(url & "/nodes.txt", url & "/constraints.txt")
        solver.inputMaterials(url & "/materials.txt")
        solver.inputUniaxialMats(url & "/uniaxialmaterials.txt")
        solver.input2DElements(url & "/elements.txt")
        solver.inputTimeHistories(url & "/timehistories.txt", url)
        solver.inputStages(url & "/stages.txt")
        solver.inputWaterStages(url & "/flowstages.txt")
        solver.inputModelOrderReduction(url & "/MOR.txt")
        Return solver
    End Function

    Private Shared Function NewDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "femtest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' Soil column 1 m x 2 m of two six-node triangles, head 10 at the bottom and 14 at the top:
    ''' with one permeability the head is linear in y, H = 10 + 2 y, so 12 at mid-height (nodes 6, 7, 9),
    ''' and Darcy's discharge at every point of both triangles is q = -k grad h = (0, -1e-5 x 2).
    <Fact>
    Public Sub FlowOnlyColumnGivesLinearHead()
        Dim results As String = NewDir()
        Dim solver As FemSolver = Load(Example("flowcolumn"), results)
        solver.runonlyflow = True
        Assert.Equal(-1, solver.RunMultistageAnalysis())
        Dim h() As Double = File.ReadAllLines(Path.Combine(results, "OUThead0.txt")).Select(Function(l) CDbl(l)).ToArray()
        Dim y() As Double = {0, 0, 2, 2, 0, 1, 1, 2, 1}
        For i = 0 To 8
            Assert.Equal(10 + 2 * y(i), h(i), 9)
        Next
        For Each l In File.ReadAllLines(Path.Combine(results, "OUTdischarge0.txt"))
            Dim q() As Double = l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries).Skip(1).Select(Function(w) CDbl(w)).ToArray()
            Assert.Equal({0, -0.00002, 0, -0.00002, 0, -0.00002}, q.Select(Function(v) Math.Round(v, 12)).ToArray())
        Next
    End Sub

    ''' Going on from stage 0 of the cantilever: stage 0 (tip load 10 kN) is read back from its saved
    ''' state, not solved, and stage 1 (20 kN) adds the same tip deflection as the full run,
    ''' 10 kN x 2^3 / (3 EI) = 1.3333e-3 m (it would be twice that if the state were not read).
    <Fact>
    Public Sub RunFromStageGoesOnFromSavedState()
        Dim results As String = NewDir()
        Dim url As String = Example("cantilever")
        Assert.Equal(-1, Load(url, results).RunMultistageAnalysis())
        File.Delete(Path.Combine(results, "OUTdisp1.txt"))
        Dim solver As FemSolver = Load(url, results)
        solver.runfromstage = True
        solver.LastStage = 0
        Assert.Equal(-1, solver.RunMultistageAnalysis())
        Dim tip() As String = File.ReadAllLines(Path.Combine(results, "OUTdisp1.txt"))(2).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(-10 * 2 ^ 3 / (3 * 200000000.0 * 0.0001), CDbl(tip(1)), 9)
    End Sub

    ''' Going on from a saved stage reads a soil tetrahedron's four points back as they were saved:
    ''' each point of the smooth Mohr-Coulomb law saves 16 values (6 strains, 6 stresses, gp, pc,
    ''' excess pore pressure, pf). K0 stresses of 10, 20, 30 and 40 m depth: the point read back holds
    ''' its own, not the fields of the point before it.
    <Fact>
    Public Sub SavedStateOfTetrahedronPointsIsReadBack()
        Dim xyz(,) As Double = {{0, 0, 0}, {1, 0, 0}, {0, 1, 0}, {0, 0, 1}, {0.5, 0.5, 0}, {0, 0.5, 0.5}, {0.5, 0, 0}, {0, 0.5, 0}, {0, 0, 0.5}, {0.5, 0, 0.5}}
        Dim N = Enumerable.Range(0, 10).Select(Function(i) New node2d(i + 1, xyz(i, 0), xyz(i, 1), xyz(i, 2), 3)).ToArray
        Dim tet = Function() New TetrahedralQuad(1, N(0), N(1), N(2), N(3), N(4), N(5), N(6), N(7), N(8), N(9), New SmoothSoilHardening(1, 14370, 14370, 14370, 0, 95.8, 0.35, 0, Math.PI / 6, 5 * Math.PI / 180, 0.9, 0, 0, True), 0, 0, 0, 0)
        Dim saved As TetrahedralQuad = tet()
        Dim none = {0.0, 0.0, 0.0, 0.0}
        saved.editImposedStress3D(New StressState3D(1, {-90.0, -180, -270, -360}, {-90.0, -180, -270, -360}, {-180.0, -360, -540, -720}, none, none, none))
        saved.ImposeStressState(1)
        Dim state As New StringWriter
        saved.getStressStrainState(state, 0)
        Dim restored As TetrahedralQuad = tet()
        restored.overwriteStressStrainState(New StreamReader(New MemoryStream(Text.Encoding.UTF8.GetBytes(state.ToString))))
        Dim before As New StringWriter, after As New StringWriter
        saved.getStress(before, 0)
        restored.getStress(after, 0)
        Assert.Equal(before.ToString, after.ToString)
        Assert.Contains(" -720 ", after.ToString)
    End Sub
End Class
