Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Surface settlement from tunnelling: the Gaussian trough of a tunnel line on surface points,
''' and the 2D trough added to a wall's settlement profile.
''' </summary>
Public Class TunnelSettlementTests

    Private Shared Function LinePoint(x As Double, y As Double, z As Double) As ItemLinePoint
        Dim p As New ItemLinePoint(False)
        For Each f In {"x", "y", "z"}
            GetType(sNodeCl).GetField(f, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(p.N1, If(f = "x", x, If(f = "y", y, z)))
        Next
        Return p
    End Function

    <Fact>
    Public Sub TunnelLineGivesGaussianTroughAndHalfOfItAtTheFace()
        'Circular tunnel D = 6 (r = 3), axis at z = -10 from x = 0 to 200, VL = 1 %, surface z = 10.
        'z0 = 20, i = 0.5 * 20 = 10 (no boring: K of clay), Vs = 0.01 * pi * 6^2 / 4 = 0.28274 m2,
        'Smax = 0.28274 / (sqrt(2 pi) * 10) = 0.011280; at 10 m aside Smax * exp(-0.5) = 0.006842;
        'at the face (x = 200) the longitudinal factor is G(20) - G(0) = 0.5: 0.005640.
        Dim P3 As New Project3D_Deep
        P3.TunnelSections.Add(New TunnelSection(False) With {.Tag = "T1", .SHAPE_TYPE = 0, .r = 3})
        Dim itm As New ItemLineSegment(False) With {.SECTION_TAG = "T1"}
        itm.Items.Add(LinePoint(0, 0, -10))
        itm.Items.Add(LinePoint(200, 0, -10))
        itm.StageProperties.Add(New ItemStageProperties With {.MyN = 0, .UseVolumeLoss = True, .VolumeLossPercent = 1})
        Dim PL As New List(Of SettlementPoint) From {
            New SettlementPoint With {.x = 100, .y = 0, .z = 10},
            New SettlementPoint With {.x = 100, .y = 10, .z = 10},
            New SettlementPoint With {.x = 200, .y = 0, .z = 10}}
        Dim MyN As Integer = 1

        TunnelSettlementCalculator.CalculateSettlementOnPointDueToItemLineSegment(itm, P3, 5, 5, MyN, PL, True)

        Assert.InRange(PL(0).DV, 0.01127, 0.01129)
        Assert.InRange(PL(1).DV, 0.00683, 0.00685)
        Assert.InRange(PL(2).DV, 0.00563, 0.00565)
    End Sub

    <Fact>
    Public Sub TunnelTroughIsAddedToTheWallSettlementProfile()
        'Trough (given unordered): x = 10 -> 0.002, -10 -> 0.002, 0 -> 0.010.
        'Wall point x = 5, dv 0.001: 0.001 + 0.010 + (0.002 - 0.010) * 5 / 10 = 0.007.
        'Wall point x = -20, beyond the trough, dv 0: end value 0.002.
        Dim DS As New DesignSection
        Dim ST As New Stage
        ST.SETTL_xy = {New Dpoint With {.X = 5}, New Dpoint With {.X = -20}}
        ST.SETTL_dv = {0.001, 0}
        DS.Staging.Add(New StageHolder)
        DS.Staging(0).S.Add(ST)
        Dim R As New TunnelSettlementResults2D With {.StageNumber = 0}
        For Each xy In {({10.0, 0.002}), ({-10.0, 0.002}), ({0.0, 0.01})}
            R.P.Add(New NODE(False) With {.X = xy(0), .Y = xy(1)})
        Next
        DS.TunnelSettlementResults.Add(R)

        TunnelSettlementCalculator.SuperImposeOnDesignSectionSettlements(DS)

        Assert.InRange(ST.SETTL_dv(0), 0.00699, 0.00701)
        Assert.InRange(ST.SETTL_dv(1), 0.00199, 0.00201)
        Assert.InRange(ST.SETTL_Max, 0.00699, 0.00701)
    End Sub

    <Fact>
    Public Sub LeftAndRightWallTroughsAddUpBetweenTheWalls()
        'Left wall: 7 points x = 1, 4 .. 19, dv 0.01; right wall: 3 points x = 2, 11, 19, dv 0.02, in
        'either order (FE samples run up, the conventional trough runs down from the wall).
        'Combined: 9 points 1, 2, 4, 7, 10, 11, 13, 16, 19; 0.01 at x = 1 (an end point gets no
        'interpolated share), 0.03 elsewhere; the maximum 0.03 replaces the earlier 0.5.
        For Each xr In {({2.0, 11.0, 19.0}), ({19.0, 11.0, 2.0})}
            Dim ST As New Stage With {.SETTL_Calc = True, .SETTL_Calculated = True, .SETTL_Max = 0.5}
            ST.SurfaceL = {New Dpoint With {.X = -20, .Y = -5}, New Dpoint With {.X = 0, .Y = -5}}
            ST.SurfaceR = {New Dpoint With {.X = 1, .Y = 0}, New Dpoint With {.X = 20, .Y = 0}}
            ST.SETTL_xy = (From x In {1.0, 4, 7, 10, 13, 16, 19} Select New Dpoint With {.X = x}).ToArray()
            ST.SETTL_dv = Enumerable.Repeat(0.01, 7).ToArray()
            Dim STR As New Stage With {.SETTL_Calc = True, .SETTL_Calculated = True}
            STR.SurfaceL = {New Dpoint With {.X = 0, .Y = 0}, New Dpoint With {.X = 20, .Y = 0}}
            STR.SurfaceR = {New Dpoint With {.X = 21, .Y = -5}, New Dpoint With {.X = 40, .Y = -5}}
            STR.SETTL_xy = (From x In xr Select New Dpoint With {.X = x}).ToArray()
            STR.SETTL_dv = {0.02, 0.02, 0.02}
            Dim DS As New DesignSection
            For Each S In {ST, STR}
                DS.Staging.Add(New StageHolder)
                DS.Staging(DS.Staging.Count - 1).S.Add(S)
            Next

            Combine_Settlements_DS(DS, False)

            Assert.Equal({1.0, 2, 4, 7, 10, 11, 13, 16, 19}, ST.SETTL_xy.Select(Function(p) p.X))
            Assert.InRange(ST.SETTL_dv(0), 0.00999, 0.01001)
            For i = 1 To 8
                Assert.InRange(ST.SETTL_dv(i), 0.02999, 0.03001)
            Next
            Assert.InRange(ST.SETTL_Max, 0.02999, 0.03001)
        Next
    End Sub
End Class
