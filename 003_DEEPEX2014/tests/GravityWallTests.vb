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
End Class
