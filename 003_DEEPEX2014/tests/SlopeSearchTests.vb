Imports DEEPEX2014

''' <summary>
''' Slope stability pieces that a run goes through: the slip points around a wall, the loads and
''' moments put on the slices, the surface extrapolation of the searches, the soil nails and
''' facings whose input and envelopes a run keeps, and the support width of a 3D search.
''' </summary>
Public Class SlopeSearchTests

    <Fact>
    Public Sub ASlipPointUnderTheOnlyWallIsRemoved()
        ' One wall 1 wide centred at x = 5; a circle slip with points at x = 0, 1 .. 10: the wall
        ' faces 4.5 and 5.5 become points and the point at x = 5 under the wall goes.
        Dim keep = MOD_3D_Project.Project3D
        Try
            Dim P3 As New MOD_3D_Project.Project3D_Deep
            ReDim P3.WallSections(0) : P3.WallSections(0) = New MOD_Walls.Wall With {.W = 1}
            MOD_3D_Project.Project3D = P3
            Dim DS As New MOD_DesignSectionClass.DesignSection
            DS.Staging.Add(New MOD_StageHolders.StageHolder)
            DS.Staging(0).MyWall.X = 4.5
            Dim xs(10) As Double, ys(10) As Double, narm(10) As Double
            For i = 0 To 10
                xs(i) = i : ys(i) = 10 - Math.Sqrt(225 - (i - 5) ^ 2)
            Next
            Dim S As New MOD_SlopeStabl.SlopeSearch
            MOD_SlopeStabl.InsertWall_PointsForWalls(xs, ys, narm, S, 5.0, 10.0, 15.0, -1, DS, True, False, False, 0.0, 0.0)
            Assert.Equal({0.0, 1.0, 2.0, 3.0, 4.0, 4.5, 5.5, 6.0, 7.0, 8.0, 9.0, 10.0}, xs)
            Assert.Equal(12, ys.Length)
        Finally
            MOD_3D_Project.Project3D = keep
        End Try
    End Sub

    <Fact>
    Public Sub ATangentForceOnTheSlipCircleHasAMomentOfForceTimesRadius()
        ' Circle centre (0, 0), radius 10; at the base point 30 degrees from the bottom,
        ' (5, -8.66), a force of 1 along the base (angle pi + 30 degrees, as the nail shear is
        ' passed) has a moment of 10 about the centre.
        Dim a As Double = Math.PI / 6
        Dim M As Double = MOD_SlopeStabl.Moment_ForceAboutPoint(1.0, Math.PI + a, 10 * Math.Sin(a), -10 * Math.Cos(a), 0.0, 0.0)
        Assert.Equal(10.0, Math.Abs(M), 9)
    End Sub

    Private Shared Function VerticalLoadOnSlice(z0 As Double, z1 As Double) As Double
        ' A vertical load line at x = 5 of 10 per unit length, on a slice 0..10 wide with its base
        ' at 0 and its top at 10.
        Dim SUR As New MOD_StripSurcharges.Surcharge With {.IsSurface = False, .X1 = 5, .X2 = 5}
        SUR.Q.Add(New MOD_StripSurcharges.SurchargeStageParameters With {.IsActive = True, .Z1 = z0, .Z2 = z1, .qZ1 = 10, .qZ2 = 10})
        Dim q1 As Double, q2 As Double
        Return MOD_SlopeStabl.Qy_StripLoad(0, SUR, 0.0, 0.0, 10.0, 0.0, 10.0, 10.0, Nothing, Nothing, q1, q2, 1.0, Nothing)
    End Function

    <Fact>
    Public Sub AVerticalLoadCountsOnlyWhereItLiesInTheSlice()
        ' From -5 up to 5 it lies in the slice for 5: 50. From 15 down to -5 it crosses the whole
        ' slice, 10: 100.
        Assert.Equal(50.0, VerticalLoadOnSlice(-5, 5), 9)
        Assert.Equal(100.0, VerticalLoadOnSlice(15, -5), 9)
    End Sub

    <Fact>
    Public Sub VehicleLimitsUseTheStageAsked()
        ' One vehicle, active at stage 3, its axle at y -1..1 at stage 0 and at -4..5 at stage 3:
        ' the limits asked for stage 3 are -4..5, and the stage asked stays 3.
        Dim V As New MOD_Surcharges.Vehicle
        V.IsActive = {False, False, False, True}
        V.AxleOffset = {0.0}
        ReDim V.yA(0, 1, 3)
        V.yA(0, 0, 0) = -1 : V.yA(0, 1, 0) = 1
        V.yA(0, 0, 3) = -4 : V.yA(0, 1, 3) = 5
        Dim SL As New MOD_SlopeStabl.SlopeSearch With {.L3D_Type = 1}
        Dim MyN As Integer = 3, y1 As Double = 0, y2 As Double = 0
        MOD_SlopeStabl.Find_Ylimits_VehicleLoads(MyN, New MOD_WallTemplate.WallInstance, Nothing, {V}, y1, y2, SL)
        Assert.Equal(3, MyN)
        Assert.Equal(-4.0, y1)
        Assert.Equal(5.0, y2)
    End Sub

    <Fact>
    Public Sub ExtrapolatingASurfaceContinuesFromTheSecond()
        ' (0,-1) (5,-3) (10,-1) then (1,-1) (5,-4) (9,-1), all under ground at 1: the next one is
        ' (2,-1) (5,-5) (8,-1).
        Dim S1 As New ModBorings.SurfaceLine, S2 As New ModBorings.SurfaceLine, R As New ModBorings.SurfaceLine
        S1.PT = {New Dpoint With {.X = 0, .Y = -1}, New Dpoint With {.X = 5, .Y = -3}, New Dpoint With {.X = 10, .Y = -1}}
        S2.PT = {New Dpoint With {.X = 1, .Y = -1}, New Dpoint With {.X = 5, .Y = -4}, New Dpoint With {.X = 9, .Y = -1}}
        Dim Xg() As Double = {-10, 20}, Yg() As Double = {1, 1}
        Assert.True(New MOD_SlopeStabl.SlidingSurface().AUTO_ExtrapolateSurface(S1, S2, R, Xg, Yg))
        Assert.Equal({2.0, 5.0, 8.0}, R.PT.Select(Function(p) p.X).ToArray())
        Assert.Equal({-1.0, -5.0, -1.0}, R.PT.Select(Function(p) p.Y).ToArray())
    End Sub

    <Fact>
    Public Sub ACopiedNailKeepsItsPercentageLoss()
        Dim A As New MOD_SlopeStabl.SoilNail With {.UsePercentageLoss = True}
        A.RedimInputParameters(1)
        Dim B As New MOD_SlopeStabl.SoilNail
        A.Copy(B)
        Assert.True(B.UsePercentageLoss)
    End Sub

    <Fact>
    Public Sub NailShearCriteriaC3AndC4()
        Dim N As New MOD_SlopeStabl.SoilNail
        ' No structural capacity and no tension: C3 is 0, not NaN.
        Assert.Equal(0.0, N.CriterionC3(0.0, 0.0, 0.0))
        ' Mo 10, Lo 1, no tension, no soil pressure: 3.12 Mo/Lo = 31.2 against the limit
        ' 1.62 Mo/Lo = 16.2; C4 is the lesser, 16.2.
        Dim MyI As New MODprojectInfo.ProjectInformation
        Assert.Equal(16.2, N.CriterionC4(0.0, 0.0, 10.0, 0.1, 1.0, 0.0, 1.0, MyI), 9)
    End Sub

    <Fact>
    Public Sub NailAndFacingEnvelopesTakeInALaterCase()
        ' A nail seeded with a minimum force of -5 meets a case with -12: the envelope keeps -12.
        Dim A As New MOD_SlopeStabl.SoilNail With {.Rmin = -5}
        A.SetInitialGlobalEnvelope()
        Dim B As New MOD_SlopeStabl.SoilNail With {.Rmin = -12}
        A.SetGlobalEnvelope(New List(Of MOD_SlopeStabl.SoilNail) From {A}, New List(Of MOD_SlopeStabl.SoilNail) From {B})
        Assert.Equal(-12.0, A.RminGlobal)
        ' A facing with check ratio 0.5 meets a case with 0.9: both envelopes read 0.9.
        Dim F1 As New MOD_SlopeStabl.SoilNailFacing(0), F2 As New MOD_SlopeStabl.SoilNailFacing(0)
        F1.BM_CheckXXmax.StressCheck = 0.5 : F1.BM_CheckXXGlobal.StressCheck = 0.5
        F2.BM_CheckXXmax.StressCheck = 0.9
        F1.SetGlobalEnvelope(New List(Of MOD_SlopeStabl.SoilNailFacing) From {F1}, New List(Of MOD_SlopeStabl.SoilNailFacing) From {F2})
        Assert.Equal(0.9, F1.BM_CheckXXGlobal.StressCheck)
        Assert.Equal(0.9, F1.BM_CheckGlobal.StressCheck)
    End Sub

    <Fact>
    Public Sub InsertingAFacingStageShiftsTheLaterStagesUp()
        ' Stages 0..3 at elevations 0, 1, 2, 3; a stage inserted at 1 gives 0, 1, 1, 2, 3.
        Dim F As New MOD_SlopeStabl.SoilNailFacing(3)
        F.CustomEL = {0.0, 1.0, 2.0, 3.0}
        F.InsertStage(1)
        Assert.Equal({0.0, 1.0, 1.0, 2.0, 3.0}, F.CustomEL)
    End Sub

    <Fact>
    Public Sub SupportWidthOfA3DSearchIsReadAtTheAnalysedStage()
        ' Width from the supports (type 2), a wall at Y 10 and a support spaced 100, wider than
        ' the wall's spacing, active in stage 1 only: at stage 1 the width is -40 to 60 (stage 0's
        ' flag was read, which gave the wall's spacing)
        Dim W As New MOD_WallTemplate.WallInstance With {.Y = 10}
        Dim SP As New MOD_Supports.Support With {.S = 100, .IsActive = {False, True}}
        Dim SL As New MOD_SlopeStabl.SlopeSearch With {.L3D_Type = 2}
        Dim y1 As Double = 100, y2 As Double = -100
        MOD_SlopeStabl.Find_Ylimits_UniformAreaSurcharges(1, W, New List(Of MOD_Supports.Support) From {SP}, Nothing, y1, y2, SL)
        Assert.Equal(-40.0, y1, 9)
        Assert.Equal(60.0, y2, 9)
    End Sub

End Class
