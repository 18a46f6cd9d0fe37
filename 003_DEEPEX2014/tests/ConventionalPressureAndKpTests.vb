Imports DEEPEX2014

''' <summary>
''' The conventional wall analysis (Analysis > Conventional): the Schnabel 1982 apparent pressure in
''' metric units, the passive Kp with the Coulomb (Das) equation, the weight of uneven ground over
''' more than one layer and a line load on the wall, each run through the program's own routines.
''' </summary>
Public Class ConventionalPressureAndKpTests

    <Fact>
    Public Sub Schnabel25HInMetricUnitsIsConvertedPerMetre()
        ' 25H psf = 0.025 ksf per foot of H, x 47.9 kPa per ksf / 0.3048 m per foot = 3.9288 kPa per
        ' metre; left ground 10, right ground 0 gives q = 39.288 kPa in the middle of the wall (it
        ' was 10.8 times smaller)
        If MOD_UnitConversions.UnitConvert Is Nothing Then MOD_UnitConversions.SetNewUnitConversions(MOD_UnitConversions.UnitConvert)
        Dim W As New MOD_WallResults.WallResults
        W.RedimWallResults(0, 20)
        For Z As Integer = 0 To 20
            W.RES.EL(Z) = 10 - Z
        Next
        W.RES.iExc(0) = 10
        Dim ST As New MOD_StageClass.Stage
        ST.SurfaceL = {New ModMain.Dpoint With {.X = -20, .Y = 10}, New ModMain.Dpoint With {.X = 0, .Y = 10}}
        ST.SurfaceR = {New ModMain.Dpoint With {.X = 0, .Y = 0}, New ModMain.Dpoint With {.X = 20, .Y = 0}}
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2}
        MOD_DeepCalculator.Drive_Schabel1982(0, Nothing, MyI, W, ST, Nothing, New List(Of MOD_Supports.Support), Nothing, Nothing, Nothing,
                                             0, False, False, New MOD_XmlResults.MyXML_Result, True, 0.0, Nothing, Nothing, Nothing)
        Assert.Equal(0.025 * 47.9 / 0.3048 * 10, W.SpLI(5).R(0), 6)
    End Sub

    <Fact>
    Public Sub CoulombDasPassiveKpIsNotZeroWithoutTheReport()
        ' method 6 (Coulomb, Das), friction 30 degrees, vertical wall, no wall friction: Kp = 3 as
        ' with the report on (it was 0, so every passive spring lost its resistance)
        Dim S As New ModMain.SoilSpring
        S.Fr = {Math.PI / 6} : S.c = {0.0} : S.SoilIndex = {0}
        Dim ST As New MOD_StageClass.Stage
        Dim Kp As Double = MOD_DeepCalculator.Return_KP(S, 6, 0, ST, 0.0, Math.PI / 2, 0.0, True, 0.0, 0.0, False, New MOD_XmlResults.MyXML_Result)
        Assert.Equal(3.0, Kp, 9)
    End Sub

    <Fact>
    Public Sub GroundBelowTheWallLevelWeighsEachLayerItCrosses()
        ' left ground 10 at the wall, 4 further out; layers from 10 (weight 20) and from 7 (weight
        ' 18): -(3 x 20 + 3 x 18) = -114 (it was -6 x 20 = -120, one layer for the whole height)
        Dim ST As New MOD_StageClass.Stage
        ST.SurfaceL = {New ModMain.Dpoint With {.X = -30, .Y = 4}, New ModMain.Dpoint With {.X = -10, .Y = 4},
                       New ModMain.Dpoint With {.X = -5, .Y = 10}, New ModMain.Dpoint With {.X = 0, .Y = 10}}
        ST.SurfaceR = {New ModMain.Dpoint With {.X = 0, .Y = 10}, New ModMain.Dpoint With {.X = 20, .Y = 10}}
        Dim B As New MOD_BoringClass.Boring(True)
        B.MyLayers.Add(New MOD_BoringClass.SoilLayer)
        B.MyLayers.Add(New MOD_BoringClass.SoilLayer With {.EL = 10, .LayerIndx = 0})
        B.MyLayers.Add(New MOD_BoringClass.SoilLayer With {.EL = 7, .LayerIndx = 1})
        B.MyLayers.Add(New MOD_BoringClass.SoilLayer With {.EL = -20, .LayerIndx = 0})
        Dim Soils As New List(Of MODsoils.Soil) From {New MODsoils.Soil With {.gt = 20}, New MODsoils.Soil With {.gt = 18}}
        Dim Wi As New MOD_WallTemplate.WallInstance
        Dim MyI As New MODprojectInfo.ProjectInformation With {.ConvG = 1}
        Dim GY As Double = MOD_DeepCalculator.EQVS_Stress(-20.0, 0, ST, B, True, Wi, 2, Soils, MyI, Nothing)
        Assert.Equal(-114.0, GY, 9)
    End Sub

    <Fact>
    Public Sub AdaptiveApparentRampsWithoutSupportsSpanTheCut()
        ' a stage with no supports at all, cut from 10 to 2: as when no support lies in the cut, the
        ' top support is taken at the excavation and the bottom one at the top, so the ramps from
        ' supports (type 1) are those from H (type 0); they were at elevation 0, 0
        Dim ELsp1, ELspN As Double
        Dim nSP As Integer = -1
        MOD_DeepCalculator.GetTopBottomSupportElevations(New List(Of MOD_Supports.Support), 0, 0, ELsp1, ELspN, 2.0, 10.0, nSP)
        Assert.Equal(2.0, ELsp1)
        Assert.Equal(10.0, ELspN)
        Assert.Equal(-1, nSP)
    End Sub

    <Fact>
    Public Sub LineLoadNearerTheUpperNodeGoesThereTimesTheSpacing()
        ' nodes every 1 from 10 down to 0, spacing 2; a 10 line load at 7.8 lies nearer node 2 (EL 8):
        ' node 2 gets 10 x 2 = 20 (it went to node 3 at EL 7)
        Dim W As New MOD_WallResults.WallResults
        W.RedimWallResults(0, 10)
        For Z As Integer = 0 To 10
            W.RES.EL(Z) = 10 - Z
        Next
        W.S = 2 : W.Sact = 2
        Dim DS As New MOD_DesignSectionClass.DesignSection
        DS.LineLoads.Add(New MOD_LineLoads.LineLoad With {.IsActive = {True}, .IsOnWall = True, .Z = {7.8}, .Px = {10.0}, .Pz = {0.0}, .WallIndex = 0})
        Dim QL(10) As Double
        Dim Echo As String = ""
        MOD_DeepCalculator.Place_LineLoadQ(0, QL, W, New MOD_StageClass.Stage, Nothing, Nothing, 0.0, -1, 0, DS, Nothing, 0, False, 1.0, Echo, "")
        Assert.Equal(20.0, QL(2), 9)
        Assert.Equal(0.0, QL(3), 9)
    End Sub

    <Fact>
    Public Sub WmataInfluenceLimitOnTheRightIsTakenOnTheRightGround()
        ' flat ground 10 on the right (driving side), cut to 0 on the left: the 1:1 line from the
        ' wall foot meets the right ground at X = 10 (it met the left ground at the wall, X = 0)
        Dim ST As New MOD_StageClass.Stage
        ST.SurfaceL = {New ModMain.Dpoint With {.X = -20, .Y = 0}, New ModMain.Dpoint With {.X = 0, .Y = 0}}
        ST.SurfaceR = {New ModMain.Dpoint With {.X = 0, .Y = 10}, New ModMain.Dpoint With {.X = 20, .Y = 10}}
        Dim MaxH, XLim As Double
        MOD_WMATA.WMATA_METHODS.FindMaxElevationWithinInfluenceLine(0, ST, Nothing, 1, New MODprojectInfo.ProjectInformation With {.UnitSystem = 1}, MaxH, XLim, Nothing)
        Assert.Equal(10.0, XLim, 6)
    End Sub
End Class
