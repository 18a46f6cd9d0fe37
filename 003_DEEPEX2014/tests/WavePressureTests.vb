Imports DEEPEX2014
Imports DEEPEX2014.MOD_WavePressures

''' <summary>
''' Wave and breakwater checks (MOD_WavePressures): the Jensen crown wall load, the main seaward
''' slope, wave transmission over a wide crest, Hudson's armour weight, the Shields parameter with
''' Chezy, and the berm height and toe of a right-side surface.
''' </summary>
Public Class WavePressureTests

    Private Shared Function P(x As Double, y As Double) As ModMain.Dpoint
        Return New ModMain.Dpoint With {.X = x, .Y = y}
    End Function

    <Fact>
    Public Sub JensenCrownWallPressureGrowsWithTheWave()
        ' CAT 0 (alpha 0.051, beta 0.026, Rca 5.6), Hs 4, L 50, gw 10: F / dc = gw L (alpha Hs /
        ' Rca - beta) = 500 x 0.01043 = 5.21; the force was divided by the bracket (47945)
        Dim p = WaveAnalysisSettings.WaveRunUpImpactPressure_Jensen_Bradbury_1988_Equation(4.0, 5.6, 2.0, 50.0, 0.051, 0.026, 10.0)
        Assert.Equal(500 * (0.051 * 4 / 5.6 - 0.026), p, 9)
    End Sub

    <Fact>
    Public Sub MainSeawardSlopeAveragesEverySegmentBelowTheWater()
        ' right face (0, 6) - (8, 4) - (16, 0), water at 5, Hmo 4 (band 0 to 5): slope 0.5 over 8
        ' and 0.25 over 4 give 5 / 12, atan 0.3948; only the lowest segment (atan 0.5) was taken
        Dim surf = {P(0, 6), P(8, 4), P(16, 0)}
        Dim B = WaveAnalysisSettings.ComputeBermInputs(surf, surf, 5.0, 5.0, 4.0, 8.0, 1, -10.0, 9.81, Nothing, New MODprojectInfo.ProjectInformation)
        Assert.Equal(Math.Atan(5.0 / 12.0), B.AlphaMain, 9)
    End Sub

    <Fact>
    Public Sub WideCrestIsJudgedByItsWidthOverTheWaveHeight()
        ' crest 12 wide, Hi 2 (B/Hi = 6, below 10), Rc 0, xi_p 2: Eq. 5.66 for narrow crests,
        ' 0.64 x 6^-0.31 x (1 - e^-1) = 0.232, not the wide-crest 0.075
        Dim ct = WaveAnalysisSettings.WaveTransmission_RubbleMound_LowCrestedStructures(12.0, 0.0, 2.0, 2.0, 2.0, Nothing)
        Assert.Equal(0.64 * 6.0 ^ -0.31 * (1 - Math.Exp(-1.0)), ct, 9)
    End Sub

    <Fact>
    Public Sub HudsonArmourWeightTakesTheRelativeDensityCubed()
        ' 26.5 kN/m3 stone, Kd 4, Delta 1.6, H 2, cot 2: 26.5 x 8 / (4 x 1.6^3 x 2) = 6.47 kN
        Dim W = WaveAnalysisSettings.MediamWeightArmorstone_Hudson_1957(26.5, 4.0, 1.6, 2.0, Math.Atan(0.5))
        Assert.Equal(26.5 * 8 / (4 * 1.6 ^ 3 * 2), W, 6)
    End Sub

    <Fact>
    Public Sub ShieldsParameterTakesTheVelocitySquared()
        ' u 2, Delta 1.65, D 0.5, g 9.81, C 50: 4 / (2500 x 1.65 x 0.5 / 9.81) = 0.01903
        Dim psi = ShieldsParameterCalculator.ShieldsParameter_PSIcritical_Chezy(2.0, 1.65, 0.5, 9.81, 50.0)
        Assert.Equal(4 / (2500 * 1.65 * 0.5 / 9.81), psi, 9)
    End Sub

    <Fact>
    Public Sub RightSideBermHeightAndToeMirrorTheLeft()
        ' a plain right slope from (0, 0) at the wall down to (20, -5): berm height 5, not -5
        Dim W As New WaveAnalysisSettings
        Dim I As New MODprojectInfo.ProjectInformation
        Dim ST As New MOD_StageClass.Stage
        ST.SurfaceR = {P(0, 0), P(10, -2.5), P(20, -5)}
        Dim width, xToe, top As Double
        Assert.Equal(5.0, W.Return_BermHeightAndBaseWidth(ST, 1, width, xToe, top, I), 9)
        ' (0, 0) - (10, 2) - (20, -5): no point near the far end's level, so the toe is the far
        ' end at x 20 and the width 20 (the toe was read as x 0)
        ST.SurfaceR = {P(0, 0), P(10, 2), P(20, -5)}
        W.Return_BermHeightAndBaseWidth(ST, 1, width, xToe, top, I)
        Assert.Equal(20.0, xToe, 9)
        Assert.Equal(20.0, width, 9)
    End Sub

    <Fact>
    Public Sub CompositeWallWithoutBreakingOvertopsByEq650()
        ' File > New's section, left side, ground flat at the toe: water 10 above it, floor 5
        ' (rat.1 = 0.5, a composite wall), Hmo 2 and L 30 give v2 = 10 x 5 / 60 = 0.83, 0.65 or
        ' more, so the waves do not break and Eq. 6-50 (code 3) applies, not Eq. 6-53 or 6-54
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        Dim W As New WaveAnalysisSettings With {.EuroTopEquation = 1, .InfluenceOfForeshore = 1, .Hmo = 2.0, .L = 30.0}
        Dim y0 = DS.Staging(0).S(0).SurfaceL(0).Y
        Dim eq As Integer
        W.OvertopFlowRate(0, DS, 0, y0 + 10.0, y0 + 5.0, New MOD_XmlResults.MyXML_Result, -1, eq, MOD_3D_Project.Project3D)
        Assert.Equal(3, eq)
    End Sub

    <Fact>
    Public Sub HighMoundWithHsStarOfExactly06IsBroken()
        ' File > New's section with a plain left slope 4 high to the wall, water 5 above its toe:
        ' hb* = 4 / 5 = 0.8 (high mound) and Hs* = 3 / 5 = 0.6, so the waves are broken (code 14);
        ' exactly 0.6 matched no branch and gave 0
        Dim start As New FormHandlersTests()
        Dim DS = MOD_3D_Project.Project3D.DesignSections(0)
        Dim xw = DS.Staging(0).MyWall.X
        DS.Staging(0).S(0).SurfaceL = {P(xw - 20, -4), P(xw - 10, -2), P(xw, 0)}
        Dim W As New WaveAnalysisSettings With {.Hsi = 3.0}
        Assert.Equal(WaveAnalysisSettings.DesignMethod_Blackmore, W.PROVERBS_METHOD(0, DS, 0, 1.0, 0.0, New MOD_XmlResults.MyXML_Result, -1, MOD_3D_Project.Project3D))
    End Sub

End Class
