Imports DEEPEX2014

''' <summary>
''' Seismic soil pressures on a wall, the building-code accelerations of a stage, and the points
''' of an SPT record.
''' </summary>
Public Class SeismicTests

    <Fact>
    Public Sub RichardsShiLeftSideRemovesWaterAboveTheSurface()
        ' Left surface at EL 10 under 2 of water (g x ConvG = 10 gives 20 on top), total stress
        ' 20 + 10 per unit depth down to EL 0. Without the water: Sv = 10 z, so the thrust is
        ' Keff x 500. phi = 0.6 rad, c = 0, kh = 0.2: Keff = 0.072423 and the thrust 36.2116.
        Dim W As New MOD_WallResults.WallResults
        W.RedimWallResults(0, 10)
        For Z As Integer = 0 To 10
            W.RES.EL(Z) = 10 - Z
            W.SvTL(Z, 0) = 20 + 10 * Z
            W.SpLI(Z).Fr(0) = 0.6
            W.SpLJ(Z).Fr(0) = 0.6
        Next
        Dim ST As New MOD_StageClass.Stage
        ST.SurfaceL = {New Dpoint With {.X = -20, .Y = 10}, New Dpoint With {.X = 0, .Y = 10}}
        ST.SurfaceR = {New Dpoint With {.X = 0, .Y = 5}, New Dpoint With {.X = 20, .Y = 5}}
        ST.Water.Z = 12
        ST.Water.Zexc = 5
        ST.EQ_ax = 0.2
        Dim GWT As New MODwater.GroundWater With {.g = 10}
        Dim MyI As New MODprojectInfo.ProjectInformation
        MyI.ConvG = 1
        Dim Echo As String = ""
        MOD_Seismic.CALC_EQ_R_SHI(0, -1, W, ST, GWT, MyI, Echo, "")
        Dim F As Double = 0
        For Z As Integer = 0 To 9
            F += (W.EQJ(Z, 0) + W.EQI(Z + 1, 0)) / 2
        Next
        Assert.Equal(36.2116, F, 3)
    End Sub

    <Fact>
    Public Sub ItalianCodeKeepsTheVerticalToHorizontalRatio()
        ' ax 0.2 and ay 0.1 (ratio 0.5); the code gives ax = 0.3 x 1 x 1 x 1 x 1 = 0.3, so
        ' ay = 0.3 x 0.5 = 0.15.
        Dim ST As New MOD_StageClass.Stage
        ST.EQ_ax = 0.2
        ST.EQ_ay = 0.1
        ST.EQ_Method = 4
        ST.EQ_Rmethod = 1
        ST.EQ_aHbase = 0.3
        ST.EQ_S = 1
        ST.EQ_St = 1
        ST.EQ_Gamma = 1
        MOD_Seismic.Seismic_BuildingCodeAx(New MOD_WallResults.WallResults, ST, 2, 1)
        Assert.Equal(0.3, ST.EQ_ax, 9)
        Assert.Equal(0.15, ST.EQ_ay, 9)
    End Sub

    <Fact>
    Public Sub InsertedSptPointKeepsTheRawCountsWithTheirDepths()
        ' Depths 1 and 3 with raw counts 10 and 30; a point inserted at depth 2 moves the
        ' count 30 down with depth 3.
        Dim R As New MOD_SPT.SPT_Record
        ReDim R.DP(1)
        R.DP(0).Z = 1 : R.DP(0).SPT0 = 10
        R.DP(1).Z = 3 : R.DP(1).SPT0 = 30
        R.InsertPoint(1, 2.0)
        Assert.Equal(3.0, R.DP(2).Z, 9)
        Assert.Equal(30, R.DP(2).SPT0)
    End Sub
End Class
