Imports DEEPEX2014
Imports DEEPEX2014.MOD_Surcharges
Imports DEEPEX2014.MOD_StripSurcharges

''' <summary>
''' Strip surcharges (end swap, spread length beside a strip), uniform area surcharges (horizontal
''' stress along the wall, reading a project text with a bad entry), surcharge grid copies, and 3D
''' surfaces (copy with a DTM, unit change, renumbered variable nodes).
''' </summary>
Public Class SurchargeStripTests

    <Fact>
    Public Sub SwappedStripOfTwoStagesHasItsEndsAndLoadsReversed()
        ' a strip dragged so that its end 1 lies left of end 0, in a project of two stages
        Dim S As New Surcharge With {.X1 = 5, .X2 = 2}
        S.RedimStages(1)
        For i As Integer = 0 To 1
            S.Q(i).Z1 = 10 : S.Q(i).Z2 = 11
            S.Q(i).qX1 = 1 : S.Q(i).qX2 = 2
            S.Q(i).qZ1 = 20 : S.Q(i).qZ2 = 30
        Next
        Swap_Surcharge_Points(S)
        Assert.Equal({2.0, 5.0}, {S.x(0), S.x(1)})
        For i As Integer = 0 To 1
            Assert.Equal({11.0, 10.0}, {S.z(0, i), S.z(1, i)})
            Assert.Equal({2.0, 1.0}, {S.Qx(0, i), S.Qx(1, i)})
            Assert.Equal({30.0, 20.0}, {S.Qz(0, i), S.Qz(1, i)})
        Next
    End Sub

    <Fact>
    Public Sub SpreadLengthLeftOfAStripMirrorsTheRightSide()
        ' a strip from 2 to 4 at elevation 0, spread at 45 degrees, read 5 below it and 2 from
        ' either edge: both sides see the width plus twice the distance, 6
        Dim xL As Double = 2, xR As Double = 4, Zb As Double = 0, Z As Double = -5
        Dim limL As Double = -100, limR As Double = 100, T As Double = Math.PI / 4
        Dim xLeft As Double = 0, xRight As Double = 6
        Assert.Equal(6.0, EffectiveLengthAtElevationRestricted(xL, xR, Zb, xRight, Z, limL, limR, T), 9)
        Assert.Equal(6.0, EffectiveLengthAtElevationRestricted(xL, xR, Zb, xLeft, Z, limL, limR, T), 9)
    End Sub

    <Fact>
    Public Sub AreaSurchargeStressFallsOffAlongTheWall()
        ' a 2 x 2 area of q 10 at elevation 0 centred on (0, 0); stress 2 below it, 3 away in x,
        ' at y 0 and far along the wall at y 50, with no rotation
        Dim Near As Double = AreaQx(0)
        Dim Far As Double = AreaQx(50)
        Assert.NotEqual(0.0, Near)
        Assert.True(Math.Abs(Far) < Math.Abs(Near) / 100, $"near {Near}, far {Far}")
    End Sub

    Private Shared Function AreaQx(yWall As Double) As Double
        Dim U As New UniformAreaSurcharge(0, 0, 0, 0, {0.0}, 10, 2, "A")
        Dim qX(0) As Double
        Dim X() As Double = {3}, Y() As Double = {yWall}, Z() As Double = {-2}, v() As Double = {0.3}
        CALC_UniformAreaSurchargeQx(0, qX, X, Y, Z, v, U, 0.25, 5.0, 1.0, 0.0)
        ' the load point itself is left where it was
        Assert.Equal({3.0}, X)
        Assert.Equal({yWall}, Y)
        Return qX(0)
    End Function

    <Fact>
    Public Sub UnreadableAreaSurchargeKeepsTheOnesBeforeItAndTheReaderFindsTheNextSection()
        Dim L As New List(Of UniformAreaSurcharge) From {
            New UniformAreaSurcharge(0, 0, 0, 0, {0.0}, 10, 2, "A"),
            New UniformAreaSurcharge(0, 0, 5, 5, {0.0}, 20, 2, "B")}
        L(1).Windex = 7
        Dim e As String = UniformAreaSurcharges_ToString(L, ";") & "NEXT" & vbCrLf
        ' the second entry's index is not a number
        e = e.Replace("B;False;7", "B;False;x")
        Dim R As New List(Of UniformAreaSurcharge)
        Dim n As Integer = 0
        UniformAreaSurcharges_FromString(e, n, R, ";", 9.0)
        Assert.Equal(e.IndexOf("NEXT"), n)
        Assert.Equal({"A"}, R.Select(Function(s) s.Name).ToArray)
        Assert.Equal(10.0, R(0).qZ(0))
    End Sub

    <Fact>
    Public Sub GridCopiedWithoutStageFlagsStillGetsItsPoints()
        Dim S As New SurchargeGrid("G", 0, 1, 2, 2, 10, 20, 0, 1, 1, 0, True)
        S.IsActive = Nothing
        Dim T As New SurchargeGrid("T", 0, 1, 2, 2, 0, 0, 0, 1, 1, 0, True)
        S.CopyTo(T)
        Assert.Equal(S.x(2, 2), T.x(2, 2))
        Assert.Equal(S.y(2, 2), T.y(2, 2))
        Assert.Empty(T.IsActive)
    End Sub

    Private Shared Function DtmSurface() As MOD_Surfaces3D.Surface3D
        Dim S As New MOD_Surfaces3D.Surface3D With {.Name = "S", .Zuser = {1.0}, .Zfix = 2, .Zper = 3, .Zvar = 4}
        S.SurfaceDtm = New ValriLix.Dtm.sDtmLite
        For Each p In {({0.0, 0.0}), ({10.0, 0.0}), ({0.0, 10.0})}
            S.SurfaceDtm.vertexList.Add(New ValriLix.Dtm.sDtmVertexL With {.x = p(0), .y = p(1), .z = 5})
        Next
        Return S
    End Function

    <Fact>
    Public Sub SurfaceCopyKeepsItsDtmAndAUnitChangeScalesEveryElevation()
        Dim S As MOD_Surfaces3D.Surface3D = DtmSurface()
        Dim C As MOD_Surfaces3D.Surface3D = Nothing
        S.Copy(S, C)
        Assert.NotNull(C.SurfaceDtm)
        Assert.Equal(3, C.SurfaceDtm.vertexList.Count)
        Assert.Equal(10.0, C.SurfaceDtm.vertexList(1).x)
        ' a length factor of 2
        S.ModifyUnits(New UnitConversion With {.L = 2})
        Assert.Equal({4.0, 6.0, 8.0}, {S.Zfix, S.Zper, S.Zvar})
        Assert.Equal(20.0, S.SurfaceDtm.vertexList(1).x)
        Assert.Equal(10.0, S.SurfaceDtm.vertexList(1).z)
    End Sub

    <Fact>
    Public Sub SurfaceNodesAreRenumberedAfterADeletion()
        ' fixed nodes 0..2 and variable nodes 0..2, each with node 1 deleted; perimeter 0 of 0..1
        ' deleted, so the surface's perimeter 1 is now perimeter 0
        Dim S As New MOD_Surfaces3D.Surface3D With {.NFIX = {2}, .NVAR = {2}, .UsePerimeter = True, .iPER = 1}
        Dim iOriginal() As Integer = {0, 2}, iOriginalV() As Integer = {0, 2}, iPer() As Integer = {1}
        S.Examine_Surface3D(Nothing, Nothing, iOriginal, iOriginalV, iPer)
        Assert.Equal({1}, S.NFIX)
        Assert.Equal({1}, S.NVAR)
        Assert.Equal(0, S.iPER)
        Assert.True(S.UsePerimeter)
    End Sub

End Class
