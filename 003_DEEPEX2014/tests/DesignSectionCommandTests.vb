Imports DEEPEX2014

''' <summary>
''' The design section's commands and tables on a new project: the combined analysis mode (LEM with
''' springs), setting the ground level between the walls, the local x of a plan point on a rotated
''' section, and the general assumptions table of an MSE wall.
''' </summary>
Public Class DesignSectionCommandTests

    <Fact>
    Public Sub CombinedAnalysisModeUsesLimitEquilibriumWithSprings()
        ' 902 is the start dialog's combined choice (FRM_StartAnalysisMethod), which the start
        ' applies to every design section.
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DeepCommandCenter.Apply_AnalysisMode(DS, 902)
        Assert.True(DS.UseConventional)
        Assert.True(DS.UseSprings)
        Assert.False(DS.UseFE)
    End Sub

    <Fact>
    Public Sub CenterGroundLevelOnSlopedGroundLandsAtTheLevelAsked()
        ' The excavated side slopes by 1 from its first point; the level asked for is the first
        ' point's, and the whole ground moves with it.
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        Dim SR = DS.Staging(0).S(0).SurfaceR
        Dim top = SR(0).Y
        SR(SR.GetUpperBound(0)).Y = top - 1.0
        DeepCommandCenter.SetSurfaceLevelCenter(DS, top - 3.0, 0, P3)
        SR = DS.Staging(0).S(0).SurfaceR
        Assert.Equal(top - 3.0, SR(0).Y, 6)
        Assert.Equal(top - 4.0, SR(SR.GetUpperBound(0)).Y, 6)
    End Sub

    <Fact>
    Public Sub PlanPointBehindTheWallOfARotatedSectionHasASmallerLocalX()
        ' A section at 150 degrees: a point 5 back along the section axis from the wall lies at
        ' local x = wall x - 5, as the section's own global-to-local transform gives.
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        DS.AngleFromY = 150
        Dim W = DS.Staging(0).MyWall
        Dim a = 150 * Math.PI / 180
        Dim x = W.X - 5 * Math.Cos(a), y = W.Y - 5 * Math.Sin(a)
        Assert.Equal(DS.TransformGlobalToLocalCoordinates(x, y).X, W.X - 5, 6)
        Assert.Equal(W.X - 5, DS.GetProjectedXCoordinateToDSlocalXaxis(x, y), 6)
    End Sub

    <Fact>
    Public Sub AssumptionsTableOfAnMseWallWithStiffnessReinforcementIsBuilt()
        ' MSE drive (method 17) with the AASHTO stiffness method: the table shows the coherent
        ' pressure row as well.
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        DeepCommandCenter.Apply_AnalysisMode(DS, 900)
        DS.Staging(0).S(0).Drive_PressureMethod = 17
        DS.Staging(0).S(0).MSE_REINF_METHOD = 2
        Dim S(,) As String = Nothing
        DS.Generate_AssumptionsQuickTable(S, 0, P3.WallSections, P3)
        Dim rows = Enumerable.Range(0, S.GetLength(1)).Select(Function(r) S(0, r)).ToList()
        Assert.Contains("Coherent Press:", rows)
        Assert.DoesNotContain(Nothing, rows)
    End Sub
End Class
