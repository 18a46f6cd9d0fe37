Imports DEEPEX2014

''' <summary>
''' A gravity (retaining) wall of the new project calculated as the program calculates a design
''' section (DeepCalculator.CalculateALLnew): its weight and its overturning factor at the toe.
''' </summary>
Public Class GravityWallTests

    <Fact>
    Public Sub GravityWallGetsItsWeightAndOverturningFactor()
        ' The new project of the program's start (US units, concrete 0.15 kcf), a second stage with
        ' the wall in place.
        Dim start As New FormHandlersTests()
        ' the start's global parameters after the licence dialog (DeepMainElegant's load)
        ModMain.Enable_RT_Wall = True
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        ' the start's analysis method dialog, its default: limit equilibrium (900)
        DeepCommandCenter.Apply_AnalysisMode(DS, 900)
        ' The retaining wall form's "T Wall" (type 0) of the general type "Gravity wall": H 16,
        ' base 12, stem 2 wide at 4 from the toe end, toe and heel slabs 2 thick.
        Dim R = P3.RT_WallSections(0)
        R.Type = 0 : R.GeneralType = 0
        R.H = 16 : R.B = 12 : R.Ts = 2 : R.Xs = 4 : R.Th = 2 : R.Tt = 2
        R.UseToe = True : R.UseHeel = True : R.UseStem = False
        DS.Staging(0).MyWall.UseRT_Wall = True
        DS.Staging(0).MyWall.MyRT_WallIndex = 0
        MOD_RT_WALL.Copy_RT_Wall(R, DS.Staging(0).RT_Wal)
        MOD_RT_WALL.Set_RT_WallPath(DS.Staging(0).RT_Wal, DS.Staging(0).MyWall, DS.ProjectInfo, P3)
        DeepCommandCenter.AddStageDS(DS, P3)
        DS.Staging(0).S(1).BaseWallIsActive = True

        Dim closer = FormHandlersTests.CloseMessageBoxes()
        MOD_DeepCalculator.DeepCalculator.CalculateALLnew(P3, Nothing, DS, Nothing, Nothing, 0, Nothing, 0, Nothing, False, False, False)
        closer.Dispose()

        ' Weight: base 12 x 2 + stem 2 x 14 = 52 ft2, 52 x 0.15 = 7.8 k/ft (a gravity wall is not
        ' scaled by a pier's width over spacing).
        Assert.Equal(7.8, DS.Staging(0).RT_Wal.Wwall, 9)
        ' Overturning about the toe: the resisting moment holds at least the weight's, 7.8 k/ft at
        ' (24 x 2 + 28 x 1) / 52 = 1.4615 from the wall's x, 5.4615 from the toe at -4: 42.6 k-ft/ft;
        ' FS = Mres / Mdr.
        Dim S = DS.Staging(0).S(1)
        Assert.True(S.ToeFSrot_Mres >= 7.8 * (4 + 76 / 52.0))
        Assert.True(S.ToeFSrot_Mdr > 0)
        Assert.Equal(S.ToeFSrot_Mres / S.ToeFSrot_Mdr, S.ToeFSrot, 9)
    End Sub

    <Fact>
    Public Sub BaseStressMinimumIsTheSmallerEdgeWhenTheResultantLiesPastTheMiddle()
        ' The wall's base stresses as Calc_RT_Wall_Factors asks for them, left side driving: base
        ' 12, N 12, Mres - Mdr 84, so eXX = 6 - 84 / 12 = -1, inside B / 6 = 2: a trapezoid with
        ' edges (12 / 12)(1 + 6 / 12) = 1.5 and (12 / 12)(1 - 6 / 12) = 0.5. The peak is 1.5 and
        ' the minimum 0.5.
        Dim DS = NewGravityWall()
        Dim R = DS.Staging(0).RT_Wal
        Dim ST = DS.Staging(0).S(1)
        Dim Xmin As Double = -4, Xmax As Double = 8, qMin As Double
        Dim qMax = MOD_RT_WALL.Calc_RT_Wall_BaseStresses(1, R, ST, -1, 0.0, 84.0, 12.0, 0.0, 0.0, 0.0, Xmin, Xmax, qMin, 12.0, Nothing, DS.ProjectInfo, Nothing)
        Assert.Equal(1.5, qMax, 9)
        Assert.Equal(0.5, qMin, 9)
    End Sub

    <Fact>
    Public Sub NeutralStressAboveTheWaterTableIsTheDryColumnToTheSurface()
        ' One layer, 120 pcf saturated and 100 pcf dry, under the heel (x 5) where the ground is at
        ' 0, water at -12: at -8 the whole 8 ft column above is dry, 8 x 100 / 1000 = 0.8 ksf.
        Dim DS = NewGravityWall()
        Dim SL As New List(Of MODsoils.Soil) From {New MODsoils.Soil, New MODsoils.Soil}
        SL(1).gt = 120 : SL(1).gd = 100
        Dim Bor As New MOD_BoringClass.Boring
        Bor.MyLayers(1).EL = 0 : Bor.MyLayers(1).LayerIndx = 1
        Dim sv = MOD_RT_WALL.SVE_RTneutral(1, 5, -8, -12, 0.0, DS.Staging(0).S(1), Bor, DS.Staging(0).MyWall, True, 1, SL, DS, DS.Staging(0).RT_Wal, MOD_3D_Project.Project3D)
        Assert.Equal(0.8, sv, 9)
    End Sub

    <Fact>
    Public Sub LineLoadsOnTheHeelAreAllCarriedByIt()
        ' Two line loads of 10 and 5 k/ft at x 5 on the heel's top (EL -14): both land on the heel
        ' top segment that holds x 5, with the service load factor 1, 15 k/ft in all.
        Dim DS = NewGravityWall()
        For Each q In {10.0, 5.0}
            Dim L As New MOD_LineLoads.LineLoad
            ModMain.RedimLineLoad(L, 1)
            L.X = 5 : L.Z(1) = -14 : L.Pz(1) = q : L.IsActive(1) = True
            DS.LineLoads.Add(L)
        Next
        Dim closer = FormHandlersTests.CloseMessageBoxes()
        MOD_DeepCalculator.DeepCalculator.CalculateALLnew(MOD_3D_Project.Project3D, Nothing, DS, Nothing, Nothing, 0, Nothing, 0, Nothing, False, False, False)
        closer.Dispose()

        Dim total As Double = 0
        For Each RL In DS.Staging(0).RT_Wal.RL
            If RL.xp Is Nothing Then Continue For
            For k = 0 To RL.xp.GetUpperBound(0)
                total += RL.QLy(k, 1)
            Next
        Next
        Assert.Equal(15.0, total, 9)
    End Sub

    ''' <summary>The T wall of the first test in the new project, not yet calculated.</summary>
    Private Shared Function NewGravityWall() As MOD_DesignSectionClass.DesignSection
        Dim start As New FormHandlersTests()
        ModMain.Enable_RT_Wall = True
        Dim P3 = MOD_3D_Project.Project3D
        Dim DS = P3.DesignSections(0)
        DeepCommandCenter.Apply_AnalysisMode(DS, 900)
        Dim R = P3.RT_WallSections(0)
        R.Type = 0 : R.GeneralType = 0
        R.H = 16 : R.B = 12 : R.Ts = 2 : R.Xs = 4 : R.Th = 2 : R.Tt = 2
        R.UseToe = True : R.UseHeel = True : R.UseStem = False
        DS.Staging(0).MyWall.UseRT_Wall = True
        DS.Staging(0).MyWall.MyRT_WallIndex = 0
        MOD_RT_WALL.Copy_RT_Wall(R, DS.Staging(0).RT_Wal)
        MOD_RT_WALL.Set_RT_WallPath(DS.Staging(0).RT_Wal, DS.Staging(0).MyWall, DS.ProjectInfo, P3)
        DeepCommandCenter.AddStageDS(DS, P3)
        DS.Staging(0).S(1).BaseWallIsActive = True
        Return DS
    End Function
End Class
