Imports DEEPEX2014

''' <summary>
''' Grade beams of a generated building, the unit conversion of a structural material and the
''' quantity column of the wall cost table, each run on plain input through the program's own
''' routines.
''' </summary>
Public Class GradeBeamAndWallCostTests

    <Fact>
    Public Sub GradeBeamsAreFiledOnTheRightSlabEdgesWeighSomethingAndGoWhenRebuiltWithout()
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}
        Dim B As New MOD_Buildings.Building
        With B
            .X0 = 10 : .Y0 = 0 : .Xwidth = 10 : .Ywidth = 12 : .nXcol = 2 : .nYcol = 3
            .nFloors = 1 : .nBasement = 0 : .H = 3 : .GradeEL = 0
            .FootBx = 1 : .FootBy = 1 : .FootT = 1
            .FloorT = 0.2 : .FloorTBase = 0.3 : .DL = 2 : .LL = 3
            .ColSec.A = 0.16 : .ColSec.bx = 0.4 : .ColSec.by = 0.4 : .ColDENS = 0.15
            .GradeBeam.A = 0.15 : .GradeBeam.bx = 0.3 : .GradeBeam.by = 0.5
        End With
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        B.Create_RectBuilding(False, True, False, False, 0, MyI)
        ' one bay in X, two in Y: X beams 0 to 2 (beam 1 between the two slabs), Y beams 3 to 6
        Assert.True(B.Floors(0, 1, 0).HasBeam(0, 0))
        Assert.Equal(1, B.Floors(0, 1, 0).BeamIndex(0))
        Assert.Equal(1, B.Floors(0, 0, 0).BeamIndex(2))
        Assert.Equal(0.15, B.Beams(6).MAT.g, 9)

        B.Create_RectBuilding(False, False, False, False, 0, MyI)
        closer.Dispose()
        Assert.Null(B.Beams)
    End Sub

    <Fact>
    Public Sub AMaterialWithoutThicknessTableConvertsItsTensileStrengthOnce()
        Dim M As New MOD_Materials.StructuralMaterial With {.Fb = 10, .Fc = 4}
        Dim U As New ModMain.UnitConversion With {.E = 1, .fc = 2, .Dx = 1, .F = 1, .L = 1}
        MOD_Buildings.ModifyUnits_STRMaterial(M, U, False)
        Assert.Equal(20.0, M.Fb, 9)
        Assert.Equal(20.0, M.Ft(0), 9)
    End Sub

    <Fact>
    Public Sub WallCostTableShowsConcreteVolumeAndSteelWeightInTheirRows()
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}
        Dim SC As New MOD_COST.StageCost With {.Qwall_Steel_W = 5, .Qwall_Steel_L = 30, .Qwall_Conc_V = 7}
        Dim C As New MOD_COST.COST
        C.C_WALL.SP_Type = 1
        Dim W As New MOD_Walls.Wall With {.WallType = 0}
        Dim S(,) As String = Nothing
        MOD_COST.Cost_PrepareWallCostTable(S, 0, SC, C, W, MyI)
        ' soldier piles: steel row 2, lagging row 3, cast-in-place concrete row 4
        Assert.Equal("Drilled Piles/Concrete", S(0, 4))
        Assert.Equal("7", S(2, 4))

        W.WallType = 2
        MOD_COST.Cost_PrepareWallCostTable(S, 0, SC, C, W, MyI)
        Assert.Equal("Tons", S(1, 2))
        Assert.Equal("5", S(2, 2))
    End Sub

    <Fact>
    Public Sub AUserLengthScalesTheWallQuantities()
        ' The new project of the program's start, its base wall costed for stage 0 with the user
        ' length option on: twice the user length gives twice the quantities.
        Dim start As New FormHandlersTests()
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        Dim Q(1) As Double
        For k = 0 To 1
            Dim SC As New MOD_COST.StageCost
            Dim L As Double = 10.0 * (k + 1)
            MOD_COST.CostCalc_Wall(1.0, 1.0, DS.GetWallSection(0, P3), P3.DEEP_COST(0), SC, DS.Staging(0).S, 0,
                                   P3.Borings(DS.BoringIndex), DS.ProjectInfo, DS.Staging(0).RT_Wal, False, True, L,
                                   DS.Staging(0).Wres, DS.Staging(0).MyWall.L, DS.Staging(0).MyWall, P3)
            Q(k) = SC.Qwall_Steel_L + SC.Qwall_Lpile + SC.Qwall_Sheet_W + SC.Qwall_Conc_V
        Next
        Assert.True(Q(0) > 0)
        Assert.Equal(2 * Q(0), Q(1), 9)
    End Sub

End Class
