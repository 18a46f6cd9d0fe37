Imports DEEPEX2014

''' <summary>
''' Setting the ground right of a wall without levelling when a second wall shares that ground, and
''' the unsaturated line of a plain project whose wall stands at X 0 on ground at elevation 0.
''' </summary>
Public Class SharedGroundAndUnsaturatedLineTests

    <Fact>
    Public Sub RightGroundNextToTheFirstWallIsSetOnTheSecondWallsCopyToo()
        ' Two walls: the ground between them is the first wall's right surface and, point for
        ' point, the second wall's left surface, which the recheck copies back onto the first
        ' (Recheck_Stages). The point next to the first wall lands at the new level in both.
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        DS.UseRightWall = True
        While DS.Staging.Count < 2
            DS.Staging.Add(DS.Staging(0).Clone())
        End While
        DeepCommandCenter.MatchCenterPointsForTwoWalls(DS.Staging(0).S(0), DS.Staging(1).S(0))
        Dim level = DS.Staging(0).S(0).SurfaceR(0).Y - 2.0
        DeepCommandCenter.SetSurfaceLevelRight(DS, level, 0, 0, P3, False)
        Assert.Equal(level, DS.Staging(0).S(0).SurfaceR(0).Y, 6)
        Assert.Equal(level, DS.Staging(1).S(0).SurfaceL(0).Y, 6)
    End Sub

    <Fact>
    Public Sub UnsaturatedLineKeepsThePointAtTheWallOnGroundAtZero()
        ' The new project: wall at X 0, level ground and water at elevation 0. Water at ground
        ' gives the ground point at every residual x, so the wall's point is (0, 0).
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        DS.Staging(0).S(0).UnsatSettings.AnalysisMode = MOD_UnsaturatedAnalysisSettings.UnsaturatedAnalysisMode.UserDefined
        MOD_DeepCalculator.DeepCalculator.SetUnsatResultsForStage(DS, 0, P3.Soils, Nothing, P3)
        Dim line = DS.UnsatResults.Single(Function(r) r.MyN = 0).SWCCline
        Assert.Contains(New System.Drawing.PointF(0, 0), line)
    End Sub
End Class
