Imports DEEPEX2014

''' <summary>
''' Stages: adding, deleting and inserting a stage for the items that hold per-stage data, the
''' staged activation of an item, copying stage methods, and the ground intersections of a line;
''' the last stage of matching soil changes, and of a soil change ending before an inserted stage.
''' </summary>
Public Class StagesTests

    <Fact>
    Public Sub StagedActivationKeepsOneBreakpointPerStage()
        ' Set from stage 0 on an item whose only breakpoint is at stage 0: the breakpoint changes.
        Dim A As New MOD_StageItemActive.ItemActiveStateManager
        A.SetActiveAll(True)
        A.DeactivateFromStage(0)
        Assert.False(A.IsActive(0))

        ' Activated from stage 3 with no breakpoints yet: inactive before 3, active from 3 on.
        Dim B As New MOD_StageItemActive.ItemActiveStateManager
        B.ActivateFromStage(3)
        Assert.False(B.IsActive(2))
        Assert.True(B.IsActive(3))

        ' Deactivated up to stage 2 over a single stage-0 breakpoint: inactive 0 to 2, active from 3.
        Dim C As New MOD_StageItemActive.ItemActiveStateManager
        C.SetActiveAll(True)
        C.DeactivateToStage(2)
        Assert.False(C.IsActive(0))
        Assert.True(C.IsActive(3))

        ' Inactive from stage 3 only: deactivated up to stage 1 it stays inactive from 3 on, and
        ' activated from stage 1 it is active at 3.
        Dim D As New MOD_StageItemActive.ItemActiveStateManager
        D.SetActiveOnStage(3, False)
        D.DeactivateToStage(1)
        Assert.False(D.IsActive(4))
        Dim E As New MOD_StageItemActive.ItemActiveStateManager
        E.SetActiveOnStage(3, False)
        E.ActivateFromStage(1)
        Assert.True(E.IsActive(3))
    End Sub

    <Fact>
    Public Sub InsertedStageMovesLaterBreakpointsByOne()
        ' Active in stages 0 to 2, inactive from 3. A stage inserted after stage 1 makes it
        ' active in 0 to 3 and inactive from 4.
        Dim A As New MOD_StageItemActive.ItemActiveStateManager
        A.SetActiveAll(True)
        A.SetActiveOnStage(3, False)
        A.InsertStage(1)
        Assert.True(A.IsActive(2))
        Assert.True(A.IsActive(3))
        Assert.False(A.IsActive(4))
    End Sub

    <Fact>
    Public Sub MatchingSoilChangesEachEndTheStageBeforeTheNextStarts()
        ' Changes of one soil, variable and type starting at stages 2, 3 and 5 of 0 to 6, listed
        ' so and as 3, 5, 2: they end at 2, 4 and 7 (the last listed later start set the end, so
        ' a change ran to 4 over the one from 3)
        For Each acts In {New Integer() {2, 3, 5}, New Integer() {3, 5, 2}}
            Dim SL = acts.Select(Function(a) New MOD_PARATIE.SOIL_CHANGE With {.nACT = a}).ToList()
            MOD_PARATIE.SOIL_CHANGE.Set_SoilChange_nFIN(SL, 6)
            Assert.Equal({2, 4, 7}, SL.OrderBy(Function(c) c.nACT).Select(Function(c) c.nFIN).ToArray())
        Next
    End Sub

    <Fact>
    Public Sub StageInsertedAfterASoilChangesLastStageLeavesItsEnd()
        ' File > New's section with stages 0 to 3, a soil change of stages 0 to 1 and one of 2 to
        ' 3: a stage inserted at 2 leaves the first ending at 1 (it ran to 2) and moves the second
        ' to 3 to 4
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        For i As Integer = 1 To 3
            DeepCommandCenter.AddStageDS(DS, P3)
        Next
        DS.Soil_Changes.Clear()
        DS.Soil_Changes.Add(New MOD_PARATIE.SOIL_CHANGE With {.nACT = 0, .nFIN = 1})
        DS.Soil_Changes.Add(New MOD_PARATIE.SOIL_CHANGE With {.nACT = 2, .nFIN = 3, .VAR = 1})
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        MOD_Stages.InsertStage(2, DS, P3)
        closer.Dispose()
        Assert.Equal(1, DS.Soil_Changes(0).nFIN)
        Assert.Equal({3, 4}, {DS.Soil_Changes(1).nACT, DS.Soil_Changes(1).nFIN})
    End Sub

    <Fact>
    Public Sub NewStageTakesTheSupportsThermalInputOfThePreviousStage()
        Dim SP As New MOD_Supports.Support
        MOD_Supports.Redim_Support_Nstages(SP, 0, 0)
        SP.ThermalE(0) = 200000
        SP.Temperature(0) = 25
        Dim L As New List(Of MOD_Supports.Support) From {SP}
        MOD_Stages.AddStageForSupports(L, 1)
        Assert.Equal(200000.0, SP.ThermalE(1), 9)
        Assert.Equal(25.0, SP.Temperature(1), 9)
    End Sub

    <Fact>
    Public Sub DeletedStageMovesTheSupportsCapacitiesDown()
        ' Stages 0 to 2 with capacities 1, 2, 3: deleting stage 0 leaves 2, 3, the same for the
        ' support routine and for a support element's own support.
        Dim SP As New MOD_Supports.Support
        MOD_Supports.Redim_Support_Nstages(SP, 2, 0)
        Dim SE As New MOD_Supports.Support
        MOD_Supports.Redim_Support_Nstages(SE, 2, 0)
        For i As Integer = 0 To 2
            SP.CapGEOcalc(i) = i + 1 : SP.RmaxDYNAMIC(i) = i + 1
            SE.CapGEOcalc(i) = i + 1 : SE.RmaxDYNAMIC(i) = i + 1
        Next
        MOD_Stages.Del_Stage_Support(SP, 0, 2)
        SE.DeleteStage(0, 2)
        Assert.Equal({2.0, 3.0}, SP.CapGEOcalc)
        Assert.Equal({2.0, 3.0}, SP.RmaxDYNAMIC)
        Assert.Equal({2.0, 3.0}, SE.CapGEOcalc)
        Assert.Equal({2.0, 3.0}, SE.RmaxDYNAMIC)
    End Sub

    <Fact>
    Public Sub DeletedStageMovesTheWallsArchPressuresDown()
        ' Stages 0 to 2 with arch pressures 1, 2, 3 at node 0: deleting stage 0 leaves 2, 3.
        Dim W As New MOD_WallResults.WallResults
        W.RedimWallResults(2, 1)
        For i As Integer = 0 To 2
            W.ArchPressI(0, i) = i + 1
        Next
        MOD_Stages.Del_Stage_Wall(W, 0, 2)
        Assert.Equal(1, W.ArchPressI.GetUpperBound(1))
        Assert.Equal(2.0, W.ArchPressI(0, 0), 9)
        Assert.Equal(3.0, W.ArchPressI(0, 1), 9)
    End Sub

    <Fact>
    Public Sub DeletingAStageRemovesItOnceFromSupportElements()
        ' Three stages; a support element prestressed 10, 20, 30. Deleting stage 1 leaves 10, 30.
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        DeepCommandCenter.AddStageDS(DS, P3)
        DeepCommandCenter.AddStageDS(DS, P3)
        Dim E As New MOD_SupportElement.SupportElement
        For i As Integer = 0 To 2
            E.StageInput.Add(New MOD_SupportElement.SupportElementStageParameters With {.Prestress = 10 * (i + 1)})
        Next
        DS.SupportElements.Add(E)
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        MOD_Stages.DeleteStage(1, DS, P3)
        closer.Dispose()
        Assert.Equal({10.0, 30.0}, E.StageInput.Select(Function(s) s.Prestress).ToArray())
    End Sub

    <Fact>
    Public Sub StripStartingInsideTheWallIsCutAtTheWallsBack()
        ' A strip from the middle of the wall's thickness to 5 past its back keeps only the part
        ' past the back.
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        Dim Xb = DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W
        Assert.True(Xb > DS.Staging(0).MyWall.X)
        Dim S As New MOD_StripSurcharges.Surcharge With {.X1 = (DS.Staging(0).MyWall.X + Xb) / 2, .X2 = Xb + 5}
        MOD_Stages.Recheck_SurchargeXY(New List(Of MOD_StripSurcharges.Surcharge) From {S}, DS.ProjectInfo, DS.Staging(0).S(0), DS, P3)
        Assert.Equal(Xb, S.X1, 9)
        Assert.Equal(Xb + 5, S.X2, 9)
    End Sub

    <Fact>
    Public Sub PrescribedLoadAfterOneOfAMissingWallIsPlacedOnItsWall()
        ' A load of wall 1, which the section lacks, then a load of wall 0 at X 99: the second
        ' goes to the middle of wall 0.
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        Dim n = DS.GetNumberOfStages()
        MOD_PrescribedConditions.PrescribedLoad.Add_PrescribedLoad(DS.PrescribedLoads, 0, 50.0, 0, -5, 1, 1, 0, n)
        MOD_PrescribedConditions.PrescribedLoad.Add_PrescribedLoad(DS.PrescribedLoads, 0, 99.0, 0, -5, 0, 1, 0, n)
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        MOD_Stages.Recheck_Stages(DS.ProjectInfo, DS, P3)
        closer.Dispose()
        Assert.Equal(DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W / 2.0, DS.PrescribedLoads(1).X, 9)
    End Sub

    <Fact>
    Public Sub CopyingMethodsKeepsTheAnalysisTypeWhenAsked()
        Dim A As New MOD_StageClass.Stage With {.AnalysisType = 1}
        Dim B As New MOD_StageClass.Stage With {.AnalysisType = 0}
        A.Copy_Methods(B, True, True, False, True, True)
        Assert.Equal(0, B.AnalysisType)
    End Sub

    <Fact>
    Public Sub FacePointBelowAnElevationNamesThePointAfterTheCrossedSegment()
        ' Right surface (0,0), (5,0), (10,-5), (20,-10): EL -7 crosses the third segment, so the
        ' next point is 3.
        Dim ST As New MOD_StageClass.Stage
        ST.SurfaceR = {New Dpoint With {.X = 0, .Y = 0}, New Dpoint With {.X = 5, .Y = 0},
                       New Dpoint With {.X = 10, .Y = -5}, New Dpoint With {.X = 20, .Y = -10}}
        Dim PT As New Dpoint
        Dim iNext As Integer
        Assert.True(ST.PointClosestToELFound(0, -7, 1, PT, iNext))
        Assert.Equal(14.0, PT.X, 9)
        Assert.Equal(3, iNext)
    End Sub

    <Fact>
    Public Sub LevelLineFindsLevelGroundAtItsElevation()
        ' A level line at Y 0 under the left ground at Y 10 never meets it.
        Dim ST As New MOD_StageClass.Stage
        ST.SurfaceL = {New Dpoint With {.X = -50, .Y = 10}, New Dpoint With {.X = 0, .Y = 10}}
        ST.SurfaceR = {New Dpoint With {.X = 0, .Y = 10}, New Dpoint With {.X = 50, .Y = 10}}
        Dim xi, yi As Double
        Assert.False(MOD_Stages.Find_Line_StageIntersection(True, 0, 0, 0, ST, xi, yi))
        Assert.False(MOD_Stages.Find_Line_StageIntersection(False, 0, 0, 0, ST, xi, yi))

        ' Looking right from X 0 at Y 3, the level ground from (2,3) to (10,3) is met at X 2.
        Dim Xg() As Double = {2, 10, 20}
        Dim Zg() As Double = {3, 3, 0}
        Assert.True(MOD_Stages.Find_Line_SurfaceIntersection(0, 3, 0, xi, yi, Xg, Zg, True))
        Assert.Equal(2.0, xi, 9)
        Assert.Equal(3.0, yi, 9)
    End Sub
End Class
