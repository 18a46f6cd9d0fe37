Imports DEEPEX2014

''' <summary>
''' Design section routines (a left bench, moving a two-wall section to new project coordinates,
''' copying material changes, zero-width surcharges between two walls, the basal safety summary
''' table's rows per method).
''' </summary>
Public Class DesignSectionRoutineTests

    Private Shared Function TwoWalls() As MOD_DesignSectionClass.DesignSection
        ' Wall 0 at X 0 and wall 1 at X 10, one stage, level ground at 0.
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Clear()
        For w = 0 To 1
            DS.Staging.Add(New MOD_StageHolders.StageHolder)
            DS.Staging(w).S.Add(New MOD_StageClass.Stage)
            DS.Staging(w).MyWall.X = 10 * w
            DS.Staging(w).S(0).SurfaceL = {New Dpoint With {.X = 10 * w - 10}, New Dpoint With {.X = 10 * w}}
            DS.Staging(w).S(0).SurfaceR = {New Dpoint With {.X = 10 * w + 0.5}, New Dpoint With {.X = 10 * w + 10}}
        Next
        DS.UseRightWall = True
        Return DS
    End Function

    <Fact>
    Public Sub LeftBenchHasTheLowerLevelAtTheWallAndTheUpperOneOutside()
        ' Bench from 0 at the wall side up to 3 at 45 degrees: run 3.
        Dim ST As New MOD_StageClass.Stage
        ST.SurfaceL = {New Dpoint With {.X = -20, .Y = 1}, New Dpoint With {.X = 0, .Y = 1}}
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.SetBenchSurface(0.0, 3.0, 0, 45.0, ST)
        Assert.Equal(0.0, ST.SurfaceL(2).Y, 6)
        Assert.Equal(3.0, ST.SurfaceL(1).Y, 6)
        Assert.Equal(3.0, ST.SurfaceL(0).Y, 6)
    End Sub

    <Fact>
    Public Sub MovingTwoWallsPutsTheSecondOnTheNewSectionLine()
        ' Wall 1 lies 10 to the right of wall 0; at 30 degrees it is 10 sin 30 = 5 off in Y.
        Dim DS = TwoWalls()
        DS.MoveToProjectXY(100.0, 50.0, 30.0)
        Assert.Equal(50.0, DS.Staging(0).MyWall.Y, 6)
        Assert.Equal(55.0, DS.Staging(1).MyWall.Y, 6)
    End Sub

    <Fact>
    Public Sub CopiedSectionKeepsItsOwnMaterialChanges()
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        DS.MAT_Changes.Add(New MOD_Materials.MaterialChange("1", 2, 0, 3, 5000.0))
        Dim DS2 As New MOD_DesignSectionClass.DesignSection
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        Try
            DS.Copy_DesignSection(DS2, True, True, True, True, True, False, True, False, False, False, False, False, False, P3)
        Finally
            closer.Dispose()
        End Try
        Assert.Equal(1, DS2.MAT_Changes.Count)
        Assert.Equal(5000.0, DS2.MAT_Changes(0).Enew, 6)
        Assert.NotSame(DS.MAT_Changes(0), DS2.MAT_Changes(0))
        DS.MAT_Changes.Clear()
    End Sub

    <Fact>
    Public Sub ZeroWidthSurchargeBetweenTwoWallsOfOneStageIsWidenedBothWays()
        Dim DS = TwoWalls()
        DS.Surcharges.Add(New MOD_StripSurcharges.Surcharge With {.IsSurface = True, .X1 = 5, .X2 = 5})
        DS.ExamineSurcharges()
        Assert.Equal(4.5, DS.Surcharges(0).X1, 6)
        Assert.Equal(5.5, DS.Surcharges(0).X2, 6)
    End Sub


    <Fact>
    Public Sub BasalSummaryCircularRowShowsTheCircularFactor()
        ' both walls: Prandtl CN (equation 1) and circular (equation 2) calculated, left 1.5 and
        ' 2.5, right 1.25 and 3.5: the circular row shows 2.5 and 3.5 (it showed 1.5 and 1.25)
        Dim DS = TwoWalls()
        For w = 0 To 1
            DS.Staging(w).S(0).FS_BasalIsCalculated = True
            DS.Staging(w).S(0).BasalFS_Methods = New List(Of MOD_StageClass.BasalFSmethod) From {
                New MOD_StageClass.BasalFSmethod(1) With {.FSbasal = 1.5 - 0.25 * w},
                New MOD_StageClass.BasalFSmethod(2) With {.FSbasal = 2.5 + w}}
        Next
        Dim S As String(,) = Nothing
        Assert.True(DS.GenerateFSbasalSummaryTable(S))
        Assert.Equal("FS basal Circular", S(2, 0))
        Assert.Equal({CStr(2.5), CStr(3.5)}, {S(2, 1), S(2, 2)})
    End Sub

End Class
