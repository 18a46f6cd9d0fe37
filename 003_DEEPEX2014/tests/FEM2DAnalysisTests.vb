Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The 2D finite-element analysis of a design section as the program runs it (behind the FEM
''' module's licence check): DesignSection.PerformFEM meshes the section with gmsh, writes the
''' model, runs part 002's FEMengine.exe from the FEMsolver folder and reads the results back.
''' </summary>
Public Class FEM2DAnalysisTests

    ''' <summary>
    ''' The program's start: its folder (the development layout: the program in <folder>\bin), its
    ''' temporary folders (redirected to a fresh folder by usertempfolder.txt), gmsh copied to the
    ''' temporary GMSH folder when copyGmsh, the unit conversions and default codes, then File >
    ''' New's project with its default wall, soils and stages. Returns its design section.
    ''' </summary>
    Friend Shared Function NewProject(folder As String, Optional copyGmsh As Boolean = False) As MOD_DesignSectionClass.DesignSection
        ModMain.VersionRelease = False
        ParentDirectory = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..")) & "\"
        Dim main = Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(DeepMainElegant))
        Dim temp = IO.Path.Combine(IO.Path.GetTempPath(), folder & Guid.NewGuid.ToString("N"))
        IO.File.WriteAllText(ParentDirectory & "usertempfolder.txt", temp)
        Try
            ExamineTemporaryFileDirectory()
        Finally
            IO.File.Delete(ParentDirectory & "usertempfolder.txt")
        End Try
        If copyGmsh Then GetType(DeepMainElegant).GetMethod("CopyApropriateGmshToTemp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main, {})
        SetDefaultWallTypeClasses()
        SetNewUnitConversions(UnitConvert)
        SetDefaultConcreteCodes()
        ' CreateNewProject(Project3D.DesignSections, True, False, Project3D) as the start calls it: the
        ' array is handed over by reference (reflection's Invoke would hand over a copy).
        Dim createNew As New Emit.DynamicMethod("NewProject", Nothing, {GetType(DeepMainElegant)}, GetType(DeepMainElegant), True)
        Dim il = createNew.GetILGenerator()
        il.Emit(Emit.OpCodes.Ldarg_0)
        il.Emit(Emit.OpCodes.Ldsfld, GetType(MOD_3D_Project).GetField("Project3D"))
        il.Emit(Emit.OpCodes.Ldflda, GetType(MOD_3D_Project.Project3D_Deep).GetField("DesignSections"))
        il.Emit(Emit.OpCodes.Ldc_I4_1)
        il.Emit(Emit.OpCodes.Ldc_I4_0)
        il.Emit(Emit.OpCodes.Ldsflda, GetType(MOD_3D_Project).GetField("Project3D"))
        il.Emit(Emit.OpCodes.Call, GetType(DeepMainElegant).GetMethod("CreateNewProject", BindingFlags.NonPublic Or BindingFlags.Instance))
        il.Emit(Emit.OpCodes.Ret)
        createNew.Invoke(Nothing, {main})
        Return Project3D.DesignSections(0)
    End Function

    ''' <summary>
    ''' File > New's project (in metric units when metric, as the Units command converts it) with a
    ''' second stage that digs the right side cut deep; the water stands at the cut, the wall is in
    ''' from the first stage. setSoils sets the soils before the section is analysed with FEM.
    ''' </summary>
    Private Function AnalyseNewProjectWithACut(metric As Boolean, cut As Double, setSoils As Action, Optional setStages As Action(Of MOD_DesignSectionClass.DesignSection) = Nothing) As MOD_DesignSectionClass.DesignSection
        NewProject("FEM2D", True)
        If metric Then
            ' the report module's first use opens Report Manager, which looks for its strings beside the test runner
            Dim closer = FormHandlersTests.CloseMessageBoxes()
            Try
                ModifyUnitsNew(0, 1, UnitConvert, True, Project3D.DesignSections, False, Project3D)
            Finally
                closer.Dispose()
            End Try
        End If
        Dim DS = Project3D.DesignSections(0)
        ' FEM chosen for the section, and what the calculation (DeepCalculator.CalculateALLnew) does
        ' to it before PerformFEM: the model bottom below the wall tip, the wall results, the walls
        ' active by stage, the support results, the wall's elevations and result arrays.
        DS.UseFE = True
        ' A second stage, as the Add stage command makes it.
        setSoils()
        DS.AddStage(Project3D, "")
        DS.Nstages = DS.GetNumberOfStages()
        For k = 0 To DS.Staging(0).S(1).SurfaceR.GetUpperBound(0)
            DS.Staging(0).S(1).SurfaceR(k).Y = -cut
        Next
        For Each st In DS.Staging(0).S
            st.BaseWallIsActive = True
            st.Water.Z = -cut
            st.Water.Zexc = -cut
        Next
        If setStages IsNot Nothing Then setStages(DS)
        DS.ExamineWallBottomAndModelDimensions(Project3D)
        DS.PassWallInstanceToResultsAllWalls(Project3D)
        DS.SetStageWallActivations()
        REDIM_Support_Results(DS.GetNumberOfStages, DS.Supports, False, Project3D.Slabs, Project3D.GeneralInfo)
        SetUpWallElevationsNew(DS.Supports, DS.Staging(0), Project3D.Borings(DS.BoringIndex), DS, 0, True, Project3D)
        RedimensionWallParameters(DS.Staging(0).Wres, DS.GetNumberOfStages, DS, True, 0, 0, DS.Staging(0).MyWall, Project3D)

        DS.PerformFEM(0, DS, Project3D.Soils, Nothing)
        Return DS
    End Function

    <Fact>
    Public Sub TwoSandLayersInMetricAreAnalysedByTheEngineAndItsResultsReadBack()
        ' Metric, a 6 m cut in two drained sands, c = 0: phi = 32 down to -5 m (the project's
        ' boring), phi = 36 below (a second layer of the boring). Mohr-Coulomb points near the
        ' surface and the wall return to the edges of the surface and to its apex.
        Dim DS = AnalyseNewProjectWithACut(True, 6, Sub()
                                                       For Each i In {1, 2}
                                                           Dim sl = Project3D.Soils(i)
                                                           sl.SoilType = MODsoils.SOIL_TYPE_SAND
                                                           sl.IsUndrained = False
                                                           sl.c = 0
                                                           sl.FR = If(i = 1, 32, 36)
                                                           sl.gt = Project3D.Soils(1).gt
                                                           sl.gd = Project3D.Soils(1).gd
                                                           sl.v = Project3D.Soils(1).v
                                                           sl.E = Project3D.Soils(1).E * If(i = 1, 1, 1.5)
                                                       Next
                                                       Project3D.Borings(1).MyLayers.Add(New MOD_BoringClass.SoilLayer With {.EL = -5, .LayerIndx = 2, .OCR = 1})
                                                   End Sub)
        Assert.All(DS.Staging(0).S, Sub(s) Assert.True(s.FEM_IsCalculated AndAlso s.FEM_ResultsAvailable))
        ' The wall (15.24 m, its results every 0.5 m) moves toward the cut, its top most, and bends
        ' with the cut. By hand (Rankine, smooth wall, water at the cut, Ka 0.307 and 0.260, Kp 3.85
        ' under the cut) the cantilever's largest moment at full passive is about 500 kNm/m; the
        ' engine's is of that size.
        Dim dx = DS.Staging(0).Wres.dx, M = DS.Staging(0).Wres.RES.M
        Assert.True(dx(0, 1) > dx(20, 1) AndAlso dx(20, 1) > 0, "wall dx " & dx(0, 1) & " " & dx(20, 1))
        Dim maxM = Function(stg As Integer) Enumerable.Range(0, M.GetLength(0)).Max(Function(k) Math.Abs(M(k, stg)))
        Assert.True(maxM(0) < 1 AndAlso maxM(1) > 300 AndAlso maxM(1) < 600, "moments " & maxM(0) & " " & maxM(1))
    End Sub

    <Fact>
    Public Sub NewProjectsSectionIsAnalysedByTheEngineAndItsResultsReadBack()
        ' A 20 ft cut in a stiff clay, c = 200 psf (about 10 kPa), phi = 28. The cut's last
        ' substeps don't converge with the Krylov solver alone: the stage's default combination
        ' tries them again with Newton.
        Dim DS = AnalyseNewProjectWithACut(False, 20, Sub()
                                                          For Each s In Project3D.Soils
                                                              s.c = 200
                                                              s.FR = 28
                                                          Next
                                                      End Sub)

        ' The engine ends with -1 when every stage is solved: every stage of the wall is calculated
        ' with results.
        Assert.All(DS.Staging(0).S, Sub(s) Assert.True(s.FEM_IsCalculated AndAlso s.FEM_ResultsAvailable))
        Assert.True(DS.IsCalculated)
        ' Two stages solved after the greenfield, and read back: the cut stage moves the wall toward
        ' the dug (right) side, its top more than its lower part, and bends it more than the uncut
        ' stage.
        Assert.Equal(2, DS.Staging(0).S.Count)
        Dim dx = DS.Staging(0).Wres.dx, M = DS.Staging(0).Wres.RES.M
        Assert.True(dx(0, 1) > 0 AndAlso dx(0, 1) > dx(20, 1) AndAlso dx(20, 1) > 0, "wall dx " & dx(0, 1) & " " & dx(20, 1))
        Dim maxM = Function(stg As Integer) Enumerable.Range(0, M.GetLength(0)).Max(Function(k) Math.Abs(M(k, stg)))
        Assert.True(maxM(1) > maxM(0) AndAlso maxM(1) > 0.1, "moments " & maxM(0) & " " & maxM(1))
        ' The model is in kips and feet: the soil's c of 200 psf goes out as 0.2 ksf, and the wall
        ' interface (the smooth wall's 5 % of the soil's strength) as 0.05 x 0.2 = 0.01 ksf, not 10.
        Dim model = DS.FEMgetModelFolder(0).Replace("\", "/")
        Assert.Contains(" 0.2 ", IO.File.ReadAllLines(model & "/materials.txt").First(Function(l) l.StartsWith("MohrCoulombOpt")))
        Dim joint = IO.File.ReadAllLines(model & "/elements.txt").First(Function(l) l.StartsWith("ZeroThickInterface")).Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(0.01, CDbl(joint(9)), 6)
    End Sub
    <Fact>
    Public Sub SoilTrianglesOfTheEngineAreReadBackWithTheirFailureRatios()
        ' The FEM results view's read-back of the cut stage (CreatePostProcessTriangles): the
        ' engine's six-node triangles write their Lode angle and failure ratio per point, so the
        ' soil triangles stay active with their stresses, and the failure ratio lands in failRatio.
        Dim DS = AnalyseNewProjectWithACut(False, 10, Sub()
                                                      End Sub)
        Dim tris As List(Of ResultTriangle) = DS.femInteractorSYS.CreatePostProcessTriangles(DS.FEMgetRegultsFolder(0), 0, 1, DS)
        Dim active = tris.Where(Function(t) t.active).ToList()
        Assert.True(active.Count > tris.Count / 2, active.Count & " of " & tris.Count & " active")
        Assert.All(active, Sub(t) Assert.True(t.failRatio.All(Function(f) f >= 0 AndAlso f <= 1), String.Join(" ", t.failRatio)))
        ' Far from the wall and deep, the soil keeps its K0 state (K0 0.5, phi 30, c 0, 120 pcf,
        ' water at -10 ft): by hand S'v = 0.12 x 10 + (0.12 - 0.0624) (-10 - z) ksf and the failure
        ' ratio (1 - K0) / (1 + K0) / sin(phi) = 0.667.
        Dim far = active.Where(Function(t) t.gaussPoint.X < -60 AndAlso t.gaussPoint.Y < -50).ToList()
        Assert.NotEmpty(far)
        For Each t In far
            Dim sv = 1.2 + 0.0576 * (-10 - t.gaussPoint.Y)
            Assert.InRange(-t.Szz(3), sv - 0.1, sv + 0.1)
            Assert.InRange(t.failRatio(3), 0.62, 0.72)
        Next
    End Sub
    <Fact>
    Public Sub ASeismicStageByThePseudostaticMethodPushesTheSoilWithKhTimesItsWeight()
        ' No cut: the second stage differs from the first by seismic only (kh 0.1, pseudostatic).
        ' Its weight and inertia go to the engine as two BodyLoad lines per element, which add: the
        ' vertical reactions stay, the horizontal ones change by -kh times the weight of the active
        ' soil elements (by hand, their area times unit weight; the engine's reactions leave out the
        ' share of the body force that lands on the supported nodes themselves, 7 % here), and the
        ' wall moves toward +x.
        Dim DS = AnalyseNewProjectWithACut(False, 0, Sub()
                                                     End Sub, Sub(D)
                                                                  D.Staging(0).S(1).EQ_Use = True
                                                                  D.Staging(0).S(1).EQ_ax = 0.1
                                                                  D.Staging(0).S(1).EQ_ay = 0
                                                              End Sub)
        Assert.All(DS.Staging(0).S, Sub(s) Assert.True(s.FEM_IsCalculated AndAlso s.FEM_ResultsAvailable))
        Dim weight = DS.femInteractorSYS.SoilElements.Where(Function(e) e.active).Sum(Function(e) Math.Abs(e.wy) * Math.Abs((e.N2.x - e.N1.x) * (e.N3.y - e.N1.y) - (e.N3.x - e.N1.x) * (e.N2.y - e.N1.y)) / 2)
        Dim r = Function(n As Integer, dof As Integer) IO.File.ReadAllLines(DS.FEMgetRegultsFolder(0).Replace("\", "/") & "/OUTreactions" & n & ".txt").Sum(Function(l) CDbl(l.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)(dof)))
        Assert.InRange(r(2, 2) - r(1, 2), -0.01 * r(1, 2), 0.01 * r(1, 2))
        Assert.InRange(r(2, 1) - r(1, 1), -0.1 * weight, -0.1 * weight * 0.9)
        Dim dx = DS.Staging(0).Wres.dx
        Assert.True(dx(0, 1) > dx(0, 0), "wall top dx " & dx(0, 0) & " " & dx(0, 1))
    End Sub
    <Fact>
    Public Sub CustomLayerLinesWithTheirOCRUnsetGiveTheGreenfieldKoOfTheirSoil()
        ' Two layer lines as the quay wall wizard draws them, their OCR left 0: fill from 0,
        ' sand (KoNC 0.41, nOCR 0.5) below -5. The greenfield K0 stresses take Ko from the
        ' boring built at x from the lines: 0.41 x 1 ^ 0.5 in the sand, not 0 x 0 ^ 0.5.
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.Soils.Add(New MODsoils.Soil)
        P3.Soils.Add(New MODsoils.Soil With {.KoNC = 0.5, .nOCR = 0.5})
        P3.Soils.Add(New MODsoils.Soil With {.KoNC = 0.41, .nOCR = 0.5})
        Dim DS As New MOD_DesignSectionClass.DesignSection With {.UseCustomLineMode = True}
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).S.Add(New MOD_StageClass.Stage With {.SurfaceL = {New ModMain.Dpoint With {.X = -50, .Y = 0}, New ModMain.Dpoint With {.X = 0, .Y = 0}}})
        DS.LayerLines.Add(New ModBorings.SurfaceLine With {.Index = 1, .PT = {New ModMain.Dpoint With {.X = -50, .Y = 0}, New ModMain.Dpoint With {.X = 50, .Y = 0}}})
        DS.LayerLines.Add(New ModBorings.SurfaceLine With {.Index = 2, .PT = {New ModMain.Dpoint With {.X = -50, .Y = -5}, New ModMain.Dpoint With {.X = 50, .Y = -5}}})
        Assert.Equal(0.41, ModMain.LayerKo_At_XYZ(0, -10, -12, New MOD_BoringClass.Boring(False, False), DS, True, P3.Soils, P3), 9)
        Assert.Equal(0.5, ModMain.LayerKo_At_XYZ(0, -10, -2, New MOD_BoringClass.Boring(False, False), DS, True, P3.Soils, P3), 9)
    End Sub
    <Fact>
    Public Sub CaissonsSeawardFaceTakesTheSeaOnceTheCaissonIsPlaced()
        ' The stage surface runs over the caisson's top (2.5) and down its seaward face to the berm
        ' (-12.5), a step drawn as two vertices at x = 10 as AddComplexGravitywallSurface draws it;
        ' sea at 0, water 10 kN/m3. The wall triangle whose edge 1-3 lies on the face from -8 to -10
        ' takes the sea's pressure, 80 kPa at node 1 and 100 kPa at node 3, pushing landward (-x).
        Dim wall As New FEgravityWall(New Double() {0, 10, 10, 0, 0}, New Double() {-14, -14, 2.5, 2.5, -14}, 6, 24, 0, 6)
        Dim n = Function(id As Integer, x As Double, y As Double) New FENode(id, x, y, 2)
        wall.wallElements.Add(New FEquadTriangle(1, n(1, 10, -8), n(2, 9, -9), n(3, 10, -10), n(4, 9.5, -8.5), n(5, 9.5, -9.5), n(6, 10, -9), 9.7, -9, 6, 0, -24, 0, 0))
        Dim surface As New FEsurfaces, sea As New FEsurfaces
        For Each p In {(-50.0, 2.5), (0.0, 2.5), (10.0, 2.5), (10.0, -12.5), (50.0, -12.5)}
            surface.addPoint(p.Item1, p.Item2, p.Item2)
        Next
        sea.addPoint(-50, 0, 0) : sea.addPoint(50, 0, 0)
        Dim out As New IO.StringWriter
        wall.recordHydrostaticSurfaceAbove(10, 1, sea, surface, out)
        Dim t = out.ToString.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Assert.StartsWith("Traction 1 ", out.ToString)
        Assert.Equal(-80.0, CDbl(t(4)), 6)
        Assert.Equal(-100.0, CDbl(t(5)), 6)
    End Sub

    <Fact>
    Public Sub AVerticalSoilFaceUnderWaterTakesItsPressuresAtItsOwnNodes()
        ' A 2 m step of the stage surface at x = 10 (0 on the left, -2 on the right) under water at
        ' +1 (10 kN/m3): the soil triangle's edge N1 (10, 0) - N2 (10, -2) on the step takes 10 kPa
        ' at N1 and 30 kPa at N2, written in node order.
        Dim DS As New DesignSection With {.UseCustomLineMode = True}
        DS.Staging.Add(New StageHolder)
        DS.Staging(0).S.Add(New Stage)
        Dim codes = MOD_SoilCodes.SoilCodes, code As New MOD_SoilCodes.General_SoilCode
        code.ResetCases(0)
        MOD_SoilCodes.SoilCodes = {code}
        Dim sys As systematicInteractor
        Try
            sys = New systematicInteractor(DS, New List(Of MODsoils.Soil), 0, -50.0, 50.0, -20.0, 0.0)
        Finally
            MOD_SoilCodes.SoilCodes = codes
        End Try
        Dim n = Function(id As Integer, x As Double, y As Double) New FENode(id, x, y, 2)
        sys.SoilElements.Add(New FEquadTriangle(1, n(1, 10, 0), n(2, 10, -2), n(3, 9, -1), n(4, 10, -1), n(5, 9.5, -1.5), n(6, 9.5, -0.5), 9.7, -1, 1, 0, -20, 0, 0))
        Dim surface As New FEsurfaces, water As New FEsurfaces
        surface.addPoint(-50, 0, 0) : surface.addPoint(10, 0, -2) : surface.addPoint(50, -2, -2)
        water.addPoint(-50, 1, 1) : water.addPoint(50, 1, 1)
        Dim out As New IO.StringWriter
        sys.recordhydrostaticsoilsurface(10, 0, water, surface, 0, out)
        Dim t = out.ToString.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Assert.StartsWith("Traction 1 ", out.ToString)
        Assert.Equal(10.0, CDbl(t(2)), 6)
        Assert.Equal(30.0, CDbl(t(3)), 6)
    End Sub
End Class
