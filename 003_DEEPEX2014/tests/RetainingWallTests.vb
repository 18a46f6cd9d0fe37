Imports DEEPEX2014

''' <summary>
''' The retaining wall module (MOD_RT_WALL): the sliding resistance along the wall base, a wall's
''' rebar sets through the project file text, and the heel table of all walls in the report.
''' </summary>
Public Class RetainingWallTests

    <Fact>
    Public Sub FlatBaseOfOneSegmentResistsByFrictionAlone()
        ' A user-point wall whose base is one flat segment 4 long, normal stress 10 at both ends,
        ' friction 45 degrees at 100 % and no adhesion: 4 x 10 x tan 45 = 40, with no term for an
        ' inclined base.
        Dim R As New MOD_RT_WALL.RT_Wall With {.useUserPTS = True}
        ReDim R.RL(0)
        R.RL(0).xp = {0.0, 4.0} : R.RL(0).yp = {0.0, 0.0}
        R.RL(0).IsAtBot = {True, True}
        R.RL(0).ci = {0.0, 0.0} : R.RL(0).cj = {0.0, 0.0}
        R.RL(0).fri = {Math.PI / 4, Math.PI / 4} : R.RL(0).frj = {Math.PI / 4, Math.PI / 4}
        R.RL(0).st = New Double(,) {{10.0}, {10.0}}
        Dim ST As New MOD_StageClass.Stage With {.MyXML = New MOD_XmlResults.MyXML_Result, .DR_Side = 1}
        Dim W As New MOD_WallTemplate.WallInstance With {.adhesionPer = 0, .BaseDeltaPercent = 100}
        Assert.Equal(40.0, MOD_RT_WALL.Calc_RT_Wall_BaseShear(0, R, ST, True, W), 9)
    End Sub

    <Fact>
    Public Sub RebarSetKeepsItsBarAreaThroughTheFileText()
        ' The start's retaining wall with one set of five #5 bars, 0.31 in2 each (1.55 in all),
        ' written as the project file writes it and read back: the bar is 0.31 again, the set 1.55.
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim R = P3.RT_WallSections(0)
        R.ResizeReinforcementSet(0, True)
        R.RebarSets(0).R.Name = "#5" : R.RebarSets(0).R.D = 0.625 : R.RebarSets(0).R.Ast = 0.31
        R.RebarSets(0).Ast = 1.55 : R.RebarSets(0).N = 5 : R.RebarSets(0).C = 2 : R.RebarSets(0).Space = 12
        Dim Text = MOD_RT_WALL.RT_WallToString(R, "~", 20.28, P3.GeneralInfo)
        Dim Back As New MOD_RT_WALL.RT_Wall
        MOD_RT_WALL.StringToRT_wall(Back, 0, Text, New MOD_WallTemplate.WallInstance, "~", 20.28, P3.GeneralInfo, P3.WallSections(0))
        Assert.Equal(0.31, Back.RebarSets(0).R.Ast, 9)
        Assert.Equal(1.55, Back.RebarSets(0).Ast, 9)
    End Sub

    <Fact>
    Public Sub WaveUpliftRunsAcrossTheBaseOfAWallAwayFromTheOrigin()
        ' A wall 4 wide from x 10, its base sloping from (10, 0) to (14, -1); wave uplift 20 at the
        ' left edge and 10 at the right: 15 under the middle (x 12) and 10 at the right end.
        Dim R As New MOD_RT_WALL.RT_Wall With {.B = 4, .x = {10.0, 14.0}, .y = {0.0, -1.0}}
        ReDim R.RL(0)
        R.RL(0).xp = {10.0, 12.0, 14.0} : R.RL(0).yp = {0.0, -0.5, -1.0}
        R.RL(0).IsAtBot = {True, True, True} : R.RL(0).xDir = {0, 0, 0}
        R.RL(0).uWave = New Double(2, 0) {}
        Dim W As New MOD_WallResults.WallResults
        W.RES.EL = {0.0, -1.0}
        W.uWaveL = New Double(1, 0) {} : W.uWaveR = New Double(1, 0) {}
        W.pu_wave_baseL = {20.0} : W.pu_wave_baseR = {10.0}
        R.SetWavePressures(W, 0, New MOD_StageClass.Stage, Nothing)
        Assert.Equal(15.0, R.RL(0).uWave(1, 0), 9)
        Assert.Equal(10.0, R.RL(0).uWave(2, 0), 9)
    End Sub

    <Fact>
    Public Sub HeelTableOfAllWallsKeepsTheWallsAfterACantileverHeelWall()
        ' Two retaining walls: a cantilever-heel wall, then a wall with heel moments 3 and -8 in
        ' its two stages. The table of all walls still holds the second wall: |-8| = 8.
        Dim DS As New MOD_DesignSectionClass.DesignSection
        For k = 0 To 1
            Dim H As New MOD_StageHolders.StageHolder
            H.MyWall.UseRT_Wall = True
            H.MyWall.Name = "Wall " & k
            DS.Staging.Add(H)
        Next
        DS.Staging(0).RT_Wal.Type = MOD_Walls.WallType.Heel_Cant
        DS.Staging(0).RT_Wal.Mheel = {5.0, 6.0}
        DS.Staging(1).RT_Wal.Mheel = {3.0, -8.0}
        Dim MyI As New MODprojectInfo.ProjectInformation With {.RoundM = 1, .RoundF = 1}
        Dim T = MOD_RT_WALL.RT_Wall_GenerateHeelMresults_Heel_AllStagesAllWalls(MyI, DS)
        Assert.NotNull(T)
        Assert.Equal(2, T.GetUpperBound(1))
        Assert.Equal("Wall 1", T(0, 2))
        Assert.Equal("8", T(1, 2))
    End Sub
End Class
