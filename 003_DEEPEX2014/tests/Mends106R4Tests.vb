Imports DEEPEX2014

''' <summary>
''' Issue 106, second read of groups g and h: setting the ground right of a wall without
''' levelling when a second wall shares that ground.
''' </summary>
Public Class Mends106R4Tests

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
End Class
