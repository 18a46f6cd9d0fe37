Imports DEEPEX2014

''' <summary>
''' The wall calculator's toe search, net-pressure rotational safety factor with a base
''' resisting moment and reinforced-soil integral, the design section's ground
''' elevation and the lattice girder read back from its section XML, each run on plain input through
''' the program's own routines.
''' </summary>
Public Class WallCalculatorAndLatticeGirderTests

    <Fact>
    Public Sub ToeSearchCountsTheElementAtASupportOnExcavationLevelOnce()
        ' support and excavation both at node 1; element 1 carries 50, elements 2-4 carry 15, 25, 35:
        ' 60 - 50 = 10 at node 2, then -5 at node 3, so the toe is node 3 (the support's element
        ' was taken twice, -40 and -55, giving node 2)
        Dim W As New MOD_WallResults.WallResults
        W.RES.EL = {0.0, -1.0, -2.0, -3.0, -4.0, -5.0}
        Dim wi As Double() = {0, 0, 100, 10, 10, 10}
        Dim wj As Double() = {0, 100, 10, 10, 10, 0}
        Dim QL(5) As Double
        Assert.Equal(3, MOD_DeepCalculator.i_MBot(1, 1, W, QL, wi, wj, 60.0, 1))
    End Sub

    <Fact>
    Public Sub NetPressureRotationFactorCountsTheAdditionalResistingMoment()
        ' nodes at 0 to -4, pivot at node 0, bottom at node 4; net loads +1 at nodes 0-2 (driving)
        ' and -2 at nodes 3-4: Mdr 0.5 + 1.5 + (2.5 - 4/3) = 3.1667, Mres 8/3 + 7 = 9.6667, with a
        ' base moment of 4 Mres is 13.6667 and FS 4.3158 (it was 9.6667 / 3.1667 = 3.0526)
        Dim W As New MOD_WallResults.WallResults
        W.RedimWallResults(0, 4)
        For Z As Integer = 0 To 4
            W.RES.EL(Z) = -Z
            W.WI(Z, 0) = If(Z <= 2, 1.0, -2.0)
            W.WJ(Z, 0) = W.WI(Z, 0)
        Next
        W.RES.iExc(0) = 1
        Dim ST As New MOD_StageClass.Stage With {.WallBottomActive = -4}
        Dim QL(4) As Double
        Dim ReqToe, Mdr, Mres As Double
        Dim FS = MOD_DeepCalculator.FS_Toe_MULTI_NETPRESSURES(0, W, ST, -1, 0, QL, 0.0, ReqToe, 0.0, 0.0, False, Mdr, Mres, 0.0, "", "", False,
                                                            Nothing, False, New MOD_WallTemplate.WallInstance, New MODprojectInfo.ProjectInformation, 4.0)
        Assert.Equal(9.6667 + 4, Mres, 3)
        Assert.Equal(3.1667, Mdr, 3)
        Assert.Equal(Mres / Mdr, FS, 9)
    End Sub

    <Fact>
    Public Sub ReinforcedSoilIntegralTakesATopAboveTheLine()
        ' line nodes at 10, 5 and 0 with a unit pressure: from 12 (above the line) to 4 gives 6,
        ' from 6 to -1 (below the line) gives 6 (both threw an index error)
        For Each c In {({12.0, 4.0}), ({6.0, -1.0})}
            Dim yT As Double = c(0), yb As Double = c(1)
            Dim r As New MOD_RT_WALL.RT_Line
            r.xp = {0.0, 0.0, 0.0}
            r.yp = {10.0, 5.0, 0.0}
            Dim EQx(2, 0) As Double
            EQx(0, 0) = 1 : EQx(1, 0) = 1 : EQx(2, 0) = 1
            r.EQx = EQx
            Dim M As Double
            Assert.Equal(6.0, MOD_DeepCalculator.DeepCalculator.MSE_RTline_FX_MEQ_Exact(r, 0, yT, yb, M, 0.0), 9)
        Next
    End Sub

    <Fact>
    Public Sub GroundElevationOfALaterStageReadsTheRightSurfaceAtTheWall()
        ' stage 1: left ground 5 at the wall, right ground 10 at the wall falling to 3 away from it:
        ' the higher ground at the wall is 10 (it was 5, the right surface read at point 1)
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.Staging.Clear()
        DS.Staging.Add(New MOD_StageHolders.StageHolder)
        DS.Staging(0).S.Clear()
        For n = 0 To 1
            Dim S As New MOD_StageClass.Stage
            S.SurfaceL = {New ModMain.Dpoint With {.X = -20, .Y = 5}, New ModMain.Dpoint With {.X = 0, .Y = 5}}
            S.SurfaceR = {New ModMain.Dpoint With {.X = 0, .Y = 10}, New ModMain.Dpoint With {.X = 20, .Y = 3}}
            DS.Staging(0).S.Add(S)
        Next
        Assert.Equal(10.0, DS.GroundElev(1))
    End Sub

    <Fact>
    Public Sub LatticeGirderReadsTheValuesItWritesAsAttributes()
        ' a girder element as WriteToXML lays it out: name and sizes as attributes
        Dim doc As New Xml.XmlDocument
        doc.LoadXml("<latticeGirder name=""LG 95"" S=""2"" type=""1"" B=""3"" H=""4"" />")
        Dim L As New liningLatticeBeam
        L.ReadToXML(doc.DocumentElement)
        Assert.Equal("LG 95", L.name)
        Assert.Equal(2.0, L.S)
        Assert.Equal(1, L.type)
        Assert.Equal(3.0, L.B)
        Assert.Equal(4.0, L.H)
    End Sub
End Class
